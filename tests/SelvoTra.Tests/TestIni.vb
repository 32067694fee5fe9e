Imports System.Reflection

''' <summary>
''' Writes ini files that name a pad for this station, and reaches the private steps that show takes
''' after its licence check.
''' </summary>
Friend Module TestIni
    ''' <summary>
    ''' The ini names this variable as WORKSTATION_ID_ENV, so the factory takes the station name
    ''' from it.
    ''' </summary>
    Public Const STATION_ENV As String = "SELVOTRA_TEST_STATION"

    Public Function make_ini(ByVal pad As String, Optional ByVal extra As String = "") As String
        ' Every call resets the station to PC07, so a test that wants another station must set it
        ' after this call.
        Environment.SetEnvironmentVariable(STATION_ENV, "PC07")
        Dim ini As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ini")
        File.WriteAllText(ini, "[COMMON]" & vbLf & "WORKSTATION_ID_ENV=" & STATION_ENV & vbLf &
                          "[SPECIAL DEVICES]" & vbLf & "PC07=" & pad & vbLf & extra)
        Return ini
    End Function

    Public Function load_pad(ByVal ini As String) As Object
        Return New SelvoTra.SelvoTra_Impl.SignFactory().loadSignatureModule(ini)
    End Function

    Public Function field(ByVal obj As Object, ByVal name As String) As Object
        ' GetField returns Nothing for an unknown name, which leads to a NullReferenceException,
        ' and it finds no private fields declared on base types.
        Return obj.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj)
    End Function

    Public Function invoke(ByVal obj As Object, ByVal name As String, ParamArray args As Object()) As Object
        Try
            Return obj.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
        Catch ex As TargetInvocationException
            ' Unwraps the reflection wrapper so tests assert on the method's own exception;
            ' rethrowing this way starts a new stack trace.
            Throw ex.InnerException
        End Try
    End Function

    Public Function temp_file(ByVal ext As String) As String
        ' Only builds a unique path; no file is created.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function
End Module
