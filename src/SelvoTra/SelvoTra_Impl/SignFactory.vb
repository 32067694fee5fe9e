' COM-creatable factory that picks and builds the signature-pad implementation for the calling
' workstation. loadSignatureModule stores the ini path first, because padName reads it. padName
' then asks padWorkstationName for the station id and looks that id up in the SPECIAL DEVICES
' section of the ini. The upper-cased result chooses the ITCSign class. version reports the file
' version of the assembly's own file.
Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Interfaces

Namespace SelvoTra_Impl
<ComVisibleAttribute(True)>
<GuidAttribute("0BDD55D8-E838-4001-9F21-E5AED1A01BE6")>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("SelvoTra.SignFactory")>
Public Class SignFactory
    Implements _ITCSignFactory
    Implements ITCSignFactory2
    Implements ITCSignFactory3

    Dim m_ini As String

    ''' <summary>
    ''' The Select matches the upper-cased pad name exactly. The two ST_Pad cases show any
    ''' constructor exception in a message box and then rethrow it; the other cases let errors pass
    ''' without showing them. An unlisted name such as "XYZ" throws with that name in the message.
    ''' </summary>
    Public Function loadSignatureModule(ByVal ini As String) As ITCSign Implements _ITCSignFactory.loadSignatureModule
        Dim sig As ITCSign
        m_ini = ini
        Dim pad As String = padName
        Select Case pad
            Case "TOPAZ"
                sig = New Topaz.SelvoTra_Topaz(ini)
            Case "ST_ALPHA"
                Try
                    sig = New ST_Pad.SelvoTra_ST_Alpha(ini, ST_Pad.SelvoTra_ST_Alpha.ST_PAD_TYPE.ST_ALPHA)
                Catch ex As Exception
                    MsgBox(ex.ToString())
                    Throw
                End Try
            Case "ST_DELTA"
                Try
                    sig = New ST_Pad.SelvoTra_ST_Alpha(ini, ST_Pad.SelvoTra_ST_Alpha.ST_PAD_TYPE.ST_DELTA)
                Catch ex As Exception
                    MsgBox(ex.ToString())
                    Throw
                End Try
            Case "WACOM_STU300"
                sig = New Wacom_STU.SelvoTra_Wacom_STU(ini)

            Case "WACOM_STU430"
                sig = New Wacom_STU.SelvoTra_Wacom_STU(ini)

            Case "WACOM_STU530"
                sig = New Wacom_STU.SelvoTra_Wacom_STU(ini)

            Case "WACOM_STU541"
                sig = New Wacom.Signature.SDK.SelvoTra_Wacom_Signature_SDK(ini)

            ' An empty name selects the built-in Signature form. padName returns an empty name
            ' when the ini path, station id or SPECIAL DEVICES entry is missing.
            Case "WACOM_STU540", ""
                sig = New SelvoTra_Impl.Signature(ini)

            Case Else
                Throw New Exception("Ungültiger Padtyp: " & pad)
        End Select

        Return sig
    End Function

    Public ReadOnly Property padName As String Implements ITCSignFactory2.padName
        Get
            ' Until loadSignatureModule has set m_ini, the pad name is empty.
            If String.IsNullOrEmpty(m_ini) Then
                Return ""
            End If

            Dim station As String = padWorkstationName()
            If String.IsNullOrEmpty(station) Then
                Return ""
            End If
            With New IniFile(m_ini)
                Return .GetString("SPECIAL DEVICES", station, "").ToUpper()
            End With
        End Get
    End Property


    ''' <summary>
    ''' The station id comes from the first non-empty source. First is the environment variable
    ''' named by COMMON/WORKSTATION_ID_ENV in the ini. In a terminal server session the next source
    ''' is CLIENTNAME; otherwise it is the local machine name.
    ''' </summary>
    Public ReadOnly Property padWorkstationName As String Implements ITCSignFactory2.padWorkstationName
        Get
            Dim station As String = ""
            If Not String.IsNullOrEmpty(m_ini) Then
                With New IniFile(m_ini)
                    Dim envvar As String = .GetString("COMMON", "WORKSTATION_ID_ENV", "")
                    If Not String.IsNullOrEmpty(envvar) Then
                        station = Environment.GetEnvironmentVariable(envvar)
                    End If
                End With
            End If

            If String.IsNullOrEmpty(station) Then
                If System.Windows.Forms.SystemInformation.TerminalServerSession Then
                    station = Environment.GetEnvironmentVariable("CLIENTNAME")
                Else
                    station = Environment.MachineName
                End If
            End If

            Return station
        End Get
    End Property


    Public ReadOnly Property version As String Implements ITCSignFactory3.version
        Get
            Dim currentAssembly As String = System.Reflection.Assembly.GetExecutingAssembly.CodeBase
            Dim currentAssemblyUri As New UriBuilder(currentAssembly)
            ' CodeBase is a file URI and UriBuilder.Path returns it escaped, so the path is
            ' unescaped (for example %20 back to a space) before FileVersionInfo opens the file.
            Dim FVI As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Uri.UnescapeDataString(currentAssemblyUri.Path))
            Return FVI.FileVersion
        End Get
    End Property
End Class
End Namespace
