' COM-visible enums with fixed GUIDs: background file kinds with explicit values 33 and 34, and
' horizontal signature alignment.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Interfaces
    <ComVisible(True)>
    <Guid("0863D662-EA8B-4FE3-83D0-F315A9215292")>
    Public Enum BK_FILE_TYPES
        PDF = 33
        IMAGE = 34
    End Enum

    <ComVisible(True)>
    <Guid("7E0EBDCB-897D-4B9C-AD47-B343ACDDDEC5")>
    Public Enum HorizontalSignatureAlign
        Left
        Center
        Right
    End Enum

End Namespace
