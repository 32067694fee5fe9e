Imports signoLittleHelper

Namespace ST_Pad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 System.Runtime.InteropServices.ComVisible(False)> _
Partial Class ST_Alpha_Config_Dlg
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.m_ed_port = New System.Windows.Forms.TextBox()
        Me.m_ed_ip = New System.Windows.Forms.TextBox()
        Me.m_lb_port = New System.Windows.Forms.Label()
        Me.m_lb_ip = New System.Windows.Forms.Label()
        Me.m_btn_IP = New System.Windows.Forms.RadioButton()
        Me.m_btn_HID = New System.Windows.Forms.RadioButton()
        Me.m_btn_OK = New System.Windows.Forms.Button()
        Me.m_btn_cancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.m_ed_port)
        Me.GroupBox1.Controls.Add(Me.m_ed_ip)
        Me.GroupBox1.Controls.Add(Me.m_lb_port)
        Me.GroupBox1.Controls.Add(Me.m_lb_ip)
        Me.GroupBox1.Controls.Add(Me.m_btn_IP)
        Me.GroupBox1.Controls.Add(Me.m_btn_HID)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(342, 135)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'm_ed_port
        '
        Me.m_ed_port.Enabled = False
        Me.m_ed_port.Location = New System.Drawing.Point(194, 86)
        Me.m_ed_port.Name = "m_ed_port"
        Me.m_ed_port.Size = New System.Drawing.Size(61, 20)
        Me.m_ed_port.TabIndex = 5
        Me.m_ed_port.Text = "1002"
        '
        'm_ed_ip
        '
        Me.m_ed_ip.Enabled = False
        Me.m_ed_ip.Location = New System.Drawing.Point(194, 57)
        Me.m_ed_ip.Name = "m_ed_ip"
        Me.m_ed_ip.Size = New System.Drawing.Size(100, 20)
        Me.m_ed_ip.TabIndex = 4
        '
        'm_lb_port
        '
        Me.m_lb_port.AutoSize = True
        Me.m_lb_port.Enabled = False
        Me.m_lb_port.Location = New System.Drawing.Point(102, 86)
        Me.m_lb_port.Name = "m_lb_port"
        Me.m_lb_port.Size = New System.Drawing.Size(29, 13)
        Me.m_lb_port.TabIndex = 3
        Me.m_lb_port.Text = "Port:"
        '
        'm_lb_ip
        '
        Me.m_lb_ip.AutoSize = True
        Me.m_lb_ip.Enabled = False
        Me.m_lb_ip.Location = New System.Drawing.Point(102, 57)
        Me.m_lb_ip.Name = "m_lb_ip"
        Me.m_lb_ip.Size = New System.Drawing.Size(61, 13)
        Me.m_lb_ip.TabIndex = 2
        Me.m_lb_ip.Text = "IP-Adresse:"
        '
        'm_btn_IP
        '
        Me.m_btn_IP.AutoSize = True
        Me.m_btn_IP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_btn_IP.Location = New System.Drawing.Point(13, 53)
        Me.m_btn_IP.Name = "m_btn_IP"
        Me.m_btn_IP.Size = New System.Drawing.Size(37, 17)
        Me.m_btn_IP.TabIndex = 1
        Me.m_btn_IP.TabStop = True
        Me.m_btn_IP.Text = "IP"
        Me.m_btn_IP.UseVisualStyleBackColor = True
        '
        'm_btn_HID
        '
        Me.m_btn_HID.AutoSize = True
        Me.m_btn_HID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_btn_HID.Location = New System.Drawing.Point(13, 20)
        Me.m_btn_HID.Name = "m_btn_HID"
        Me.m_btn_HID.Size = New System.Drawing.Size(78, 17)
        Me.m_btn_HID.TabIndex = 0
        Me.m_btn_HID.TabStop = True
        Me.m_btn_HID.Text = "USB/HID"
        Me.m_btn_HID.UseVisualStyleBackColor = True
        '
        'm_btn_OK
        '
        Me.m_btn_OK.Location = New System.Drawing.Point(152, 152)
        Me.m_btn_OK.Name = "m_btn_OK"
        Me.m_btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.m_btn_OK.TabIndex = 1
        Me.m_btn_OK.Text = "OK"
        Me.m_btn_OK.UseVisualStyleBackColor = True
        '
        'm_btn_cancel
        '
        Me.m_btn_cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_btn_cancel.Location = New System.Drawing.Point(254, 152)
        Me.m_btn_cancel.Name = "m_btn_cancel"
        Me.m_btn_cancel.Size = New System.Drawing.Size(75, 23)
        Me.m_btn_cancel.TabIndex = 2
        Me.m_btn_cancel.Text = "Abbrechen"
        Me.m_btn_cancel.UseVisualStyleBackColor = True
        '
        'ST_Alpha_Config_Dlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.m_btn_cancel
        Me.ClientSize = New System.Drawing.Size(344, 182)
        Me.ControlBox = False
        Me.Controls.Add(Me.m_btn_cancel)
        Me.Controls.Add(Me.m_btn_OK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ST_Alpha_Config_Dlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Padverbindungsarte"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents m_ed_port As System.Windows.Forms.TextBox
    Friend WithEvents m_ed_ip As System.Windows.Forms.TextBox
    Friend WithEvents m_lb_port As System.Windows.Forms.Label
    Friend WithEvents m_lb_ip As System.Windows.Forms.Label
    Friend WithEvents m_btn_IP As System.Windows.Forms.RadioButton
    Friend WithEvents m_btn_HID As System.Windows.Forms.RadioButton
    Friend WithEvents m_btn_OK As System.Windows.Forms.Button
    Friend WithEvents m_btn_cancel As System.Windows.Forms.Button
End Class
End Namespace
