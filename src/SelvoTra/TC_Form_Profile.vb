' Stores and restores a window's screen position as left/top values in a per-user registry key.
' open_reg_settings builds the key path and adds a subkey named after the form when ownKey is set.
' save creates the key and writes the position. load reads it and moves the form only if the
' stored spot is still reachable on the virtual desktop. Both close the key in Finally.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<ComVisible(False)>
Friend Class TC_Form_Profile
    ''' <summary>
    ''' With create False, a missing key yields Nothing instead of an exception. On an error, any
    ''' key already opened is closed before the error is rethrown.
    ''' </summary>
    Protected Function open_reg_settings(ByVal create As Boolean, Optional ByRef form As System.Windows.Forms.Form = Nothing) As RegistryKey
        Dim settings As RegistryKey = Nothing
        Try
            Dim regkey As String = "Software\Belbenor\selvotra"
            If form IsNot Nothing AndAlso Not String.IsNullOrEmpty(form.Name) Then
                regkey &= "\" & form.Name
            End If
            If create Then
                settings = Registry.CurrentUser.CreateSubKey(regkey)
            Else
                settings = Registry.CurrentUser.OpenSubKey(regkey, False)
            End If
            Return settings
        Catch
            Try
                If settings IsNot Nothing Then
                    settings.Close()
                End If
            Catch
            End Try
            Throw
        End Try
    End Function


    Public Sub load(ByRef f As System.Windows.Forms.Form, Optional ByVal ownKey As Boolean = False)
        Dim settings As RegistryKey = Nothing
        Try
            If ownKey Then
                settings = open_reg_settings(False, f)
            Else
                settings = open_reg_settings(False)
            End If
            If IsNothing(settings) Then
                Exit Sub
            End If
            ' GetValue falls back to the current location when a value is missing, and the result
            ' is converted to Integer implicitly.
            Dim left As Integer = settings.GetValue("left", f.Location.X)
            Dim top As Integer = settings.GetValue("top", f.Location.Y)

            settings.Close()
            settings = Nothing
            Dim desk As Drawing.Rectangle = System.Windows.Forms.SystemInformation.VirtualScreen

            ' The form keeps its current place if the stored spot lies wholly left of or above the
            ' virtual screen, or within 20 pixels of its right or bottom edge. For example, with a
            ' right edge of 1920, a stored left of 1910 is rejected and 1890 is accepted.
            If left + f.Width < desk.Left Then
                Exit Sub
            End If
            If top + f.Height < desk.Top Then
                Exit Sub
            End If
            If left > desk.Right - 20 Then
                Exit Sub
            End If
            If top > desk.Bottom - 20 Then
                Exit Sub
            End If
            f.Left = left
            f.Top = top
        Finally
            Try
                If settings IsNot Nothing Then
                    settings.Close()
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Unlike load, this creates a missing key. Errors from opening the key propagate to the
    ''' caller.
    ''' </summary>
    Public Sub save(ByRef f As System.Windows.Forms.Form, Optional ByVal ownKey As Boolean = False)
        Dim settings As RegistryKey = Nothing
        Try
            If ownKey Then
                settings = open_reg_settings(True, f)
            Else
                settings = open_reg_settings(True)
            End If
            settings.SetValue("left", f.Location.X)
            settings.SetValue("top", f.Location.Y)
        Finally
            Try
                If settings IsNot Nothing Then
                    settings.Close()
                End If
            Catch
            End Try
        End Try


    End Sub
End Class
