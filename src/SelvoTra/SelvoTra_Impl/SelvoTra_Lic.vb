' Part of SelvoTra_Lic: the constructor hands the ini path to get_license, and the nested
' UpdConfig reads license-server settings from the LICENSE_SERVER section of that ini each time a
' property is read.
Imports System.Runtime.InteropServices

Namespace SelvoTra_Impl
<ComVisible(False)>
Partial Friend Class SelvoTra_Lic

    Public Sub New(ByVal ini As String)
        get_license(ini)
    End Sub

    Private Class UpdConfig
        Private Const SECTION As String = "LICENSE_SERVER"
        Private ReadOnly m_ini As String
        Private m_inif As IniFile

        Public Sub New(ByVal ini As String)
            m_ini = ini
            m_inif = New IniFile(m_ini)
        End Sub

        Public ReadOnly Property Host As String
            Get
                Return m_inif.GetString(SECTION, "HOST", "")
            End Get
        End Property

        Public ReadOnly Property Port As Integer
            Get
                ' Values come from the IniFile opened in the constructor, with fallbacks of empty
                ' host, port 1560 and TLS True passed to the getters.
                Return m_inif.GetInteger(SECTION, "PORT", 1560)
            End Get
        End Property

        Public ReadOnly Property UseTLS As Boolean
            Get
                Return m_inif.GetBoolean(SECTION, "TLS", True)
            End Get
        End Property
    End Class
End Class
End Namespace
