' A dialog that picks between the m_btn_HID option and an IP connection, with an address and a
' port. set_ip_cfg preloads the fields, and an empty address resets them to port 1002 and disables
' them. When OK is clicked, the entries are checked and stored, and callers read them through ip
' and port. If the IP option is not chosen, the result is an empty address with port 0.
Imports signoLittleHelper

Namespace ST_Pad
Friend Class ST_Alpha_Config_Dlg
    Private m_ip As String
    Private m_port As UInteger = 1002

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    Public Sub set_ip_cfg(ByVal ip As String, ByVal port As UInteger)

        If String.IsNullOrEmpty(ip) = True Then
            ' The reset runs only when the address field holds text; if it is already empty, the
            ' fields and their enabled state are left as they are.
            If String.IsNullOrEmpty(m_ed_ip.Text) = False Then
                m_ed_ip.Text = ""
                m_ed_port.Text = "1002"
                m_ip = ""
                m_port = 1002
                enable_ip_controls(False)
            End If
        Else
            m_btn_IP.Select()
            m_ed_ip.Text = ip
            ' The UInteger is put into Text through implicit conversion to its decimal string.
            m_ed_port.Text = port
            m_ed_ip.Enabled = True
            m_ed_port.Enabled = True
            m_lb_ip.Enabled = True
            m_lb_port.Enabled = True
            m_ip = ip
            m_port = port
        End If


    End Sub
    Private Sub enable_ip_controls(ByVal enable As Boolean)
        m_ed_ip.Enabled = enable
        m_ed_port.Enabled = enable
        m_lb_ip.Enabled = enable
        m_lb_port.Enabled = enable
    End Sub

    Private Sub m_btn_HID_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btn_HID.CheckedChanged
        ' The address and port controls can be used only while the m_btn_HID option is unchecked.
        enable_ip_controls(Not (m_btn_HID.Checked))
    End Sub
    Private Sub m_btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btn_OK.Click

        If (m_btn_IP.Checked = True) Then
            m_ip = m_ed_ip.Text
            m_ip = m_ip.Trim()
            If (String.IsNullOrEmpty(m_ip) = True) Then
                MsgBox("Geben Sie bitte die IP-Adresse ein", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            Dim port As String = m_ed_port.Text

            If (String.IsNullOrEmpty(port.Trim()) = True) Then
                MsgBox("Geben Sie bitte die Port-Nummer ein", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            Dim portNum As UInteger
            ' TryParse rejects negatives, non-digits and values beyond UInteger's range, but no
            ' narrower port range is checked, so 70000 is accepted.
            If UInteger.TryParse(port.Trim(), portNum) = False Then
                MsgBox("Geben Sie bitte eine gültige Port-Nummer ein", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            m_port = portNum
        Else
            m_ip = ""
            m_port = 0
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Public ReadOnly Property ip() As String
        Get
            Return m_ip
        End Get
    End Property

    Public ReadOnly Property port() As UInteger
        Get
            Return m_port
        End Get
    End Property

End Class
End Namespace
