Namespace ST_Pad
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisible(False)> _
Partial Class ST_Pad_Monitor
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing AndAlso m_pad_ctl IsNot Nothing Then
                m_pad_ctl.Dispose()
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
        Me.m_pad_ctl = New signotec.STPadLibNet.STPadLibControl()
        Me.SuspendLayout()
        '
        'm_pad_ctl
        '
        Me.m_pad_ctl.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.m_pad_ctl.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.m_pad_ctl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.m_pad_ctl.ControlAppName = "SelvoTra füt Signotec Alpha"
        Me.m_pad_ctl.ControlBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.m_pad_ctl.ControlMirrorDisplay = signotec.STPadLibNet.MirrorMode.MODE_MIRROR_VERTICAL
        Me.m_pad_ctl.ControlPenColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.m_pad_ctl.ControlPenWidth = 0
        Me.m_pad_ctl.ControlRectColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.m_pad_ctl.DeviceLedDefaultFlag = True
        Me.m_pad_ctl.DisplayRotation = 0
        Me.m_pad_ctl.DisplayScrollSpeed = 100
        Me.m_pad_ctl.Location = New System.Drawing.Point(0, 0)
        Me.m_pad_ctl.Name = "m_pad_ctl"
        Me.m_pad_ctl.Size = New System.Drawing.Size(240, 330)
        Me.m_pad_ctl.TabIndex = 0
        '
        'ST_Pad_Monitor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(243, 333)
        Me.ControlBox = False
        Me.Controls.Add(Me.m_pad_ctl)
        Me.Enabled = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ST_Pad_Monitor"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Kontrollfenster"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents m_pad_ctl As signotec.STPadLibNet.STPadLibControl
End Class
End Namespace
