Imports System.IO
Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Impl

''' <summary>
''' The capture window with its pen width from the ini, read like the signotec pads read theirs:
''' [WACOM_STU540] PEN_WIDTH. An ini that cannot be read fails the constructor, so that Signature
''' falls back to Form2.
''' </summary>
<ComVisible(False)>
Friend Class Form1
    Inherits Form2

    Public Sub New(ByVal sig As Signature, ByVal ini As String)
        MyBase.New(sig)
        If Not File.Exists(ini) Then
            Throw New FileNotFoundException("Die Ini-Datei ist nicht vorhanden", ini)
        End If
        m_pen.Width = New IniFile(ini).GetInteger("WACOM_STU540", "PEN_WIDTH", CInt(m_pen.Width))
    End Sub
End Class
