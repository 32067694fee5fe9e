Namespace SelvoTra_Impl
Partial Friend Class SelvoTra_Lic

    Private Const PRODUCT As String = "SelvoTra"

    ''' <summary>
    ''' Asks the licence server that LICENSE_SERVER names for this component's licence. A refusal
    ''' throws, so nothing after the check runs.
    ''' </summary>
    Private Sub get_license(ByVal ini As String)
        Dim cfg As New UpdConfig(ini)
        Dim client As New ilicmgrLib.License_Client()
        If Not client.get_license(cfg.Host, cfg.Port, cfg.UseTLS, PRODUCT) Then
            Throw New Exception("Keine gültige Lizenz für " & PRODUCT & " vom Lizenzserver '" & cfg.Host & ":" & cfg.Port & "' erhalten")
        End If
    End Sub

    ''' <summary>
    ''' The update server's file client, set up for the server that LICENSE_SERVER names.
    ''' </summary>
    Public Shared Function getFileClient(ByVal ini As String) As ilicmgrLib.IFile_Client
        Dim cfg As New UpdConfig(ini)
        Return New ilicmgrLib.File_Client(cfg.Host, cfg.Port, cfg.UseTLS)
    End Function
End Class
End Namespace
