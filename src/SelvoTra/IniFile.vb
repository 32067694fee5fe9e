Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Reads a Windows-style ini file: sections and keys match without regard to case, lines starting
''' with ; are comments. A missing file, section or key gives the default, as the profile calls of
''' Windows do.
''' </summary>
<ComVisible(False)>
Friend Class IniFile
    Private ReadOnly m_path As String

    Public Sub New(ByVal path As String)
        m_path = path
    End Sub

    Public Function GetString(ByVal section As String, ByVal key As String, ByVal defaultValue As String) As String
        If Not File.Exists(m_path) Then
            Return defaultValue
        End If
        Dim inSection As Boolean = False
        For Each raw As String In File.ReadAllLines(m_path)
            Dim line As String = raw.Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso Not line.StartsWith(";") AndAlso line.Contains("=") Then
                Dim pos As Integer = line.IndexOf("="c)
                If String.Equals(line.Substring(0, pos).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(pos + 1).Trim()
                End If
            End If
        Next
        Return defaultValue
    End Function

    ''' <summary>
    ''' Like GetPrivateProfileInt, a value that is not a number gives its leading digits, or 0.
    ''' </summary>
    Public Function GetInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Integer) As Integer
        Dim value As String = GetString(section, key, Nothing)
        If value Is Nothing Then
            Return defaultValue
        End If
        Return CInt(Val(value))
    End Function

    ''' <summary>
    ''' 1, true, yes and on are true; any other value is false.
    ''' </summary>
    Public Function GetBoolean(ByVal section As String, ByVal key As String, ByVal defaultValue As Boolean) As Boolean
        Dim value As String = GetString(section, key, Nothing)
        If value Is Nothing Then
            Return defaultValue
        End If
        Select Case value.ToLower()
            Case "1", "true", "yes", "on"
                Return True
        End Select
        Return False
    End Function
End Class
