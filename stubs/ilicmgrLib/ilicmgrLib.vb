' Stand-in for ilicmgrLib, the licence manager's client library, which cannot be had here.
' The licence server is not rebuilt: every licence request is refused. The file client stands for
' the update server without calling any address: it serves the files of a folder on this machine,
' the one that the host setting names, one subfolder a share.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.ilicmgrLib
    Public Interface IFile_Client
        Sub download_file(ByVal share As String, ByVal name As String, ByVal target As String)
    End Interface

    Public Class License_Client
        ''' <summary>
        ''' Always False: no licence is granted by the stand-in.
        ''' </summary>
        Public Function get_license(ByVal host As String, ByVal port As Integer, ByVal useTLS As Boolean, ByVal product As String) As Boolean
            Return False
        End Function
    End Class

    Public Class File_Client
        Implements IFile_Client

        Private ReadOnly m_folder As String

        Public Sub New(ByVal host As String, ByVal port As Integer, ByVal useTLS As Boolean)
            m_folder = host
        End Sub

        ''' <summary>
        ''' A file that the server does not hold fails as a failed download does.
        ''' </summary>
        Public Sub download_file(ByVal share As String, ByVal name As String, ByVal target As String) Implements IFile_Client.download_file
            Dim source As String = Path.Combine(m_folder, share, name)
            If Not File.Exists(source) Then
                Throw New COMException("Download fehlgeschlagen: " & share & "/" & name, &H80070002)
            End If
            File.Copy(source, target, True)
        End Sub
    End Class
End Namespace
