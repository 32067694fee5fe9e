' Stand-in for signoLittleHelper, the pad-configuration helper, which cannot be had here. It gives
' back the pad configuration kept on this machine in the registry, under REG_KEY in
' HKEY_CURRENT_USER, and no values of its own: a missing value gives "" or 0.
Imports Microsoft.Win32

Namespace Global.signoLittleHelper
    Public Class slhPadKonfigClass
        Public Const REG_KEY As String = "Software\signoLittleHelper\PadKonfig"

        Public Sub Get_PadType(ByRef padTypeName As String, ByRef padNumber As Integer, ByRef padType As Integer, ByRef penFactor As Integer, ByVal reserved1 As Integer, ByVal reserved2 As Integer)
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(REG_KEY, False)
                If key Is Nothing Then
                    padTypeName = ""
                    Exit Sub
                End If
                padTypeName = CStr(key.GetValue("PadTypeName", ""))
                padNumber = CInt(key.GetValue("PadNumber", 0))
                padType = CInt(key.GetValue("PadType", 0))
                penFactor = CInt(key.GetValue("PenFactor", 0))
            End Using
        End Sub
    End Class
End Namespace
