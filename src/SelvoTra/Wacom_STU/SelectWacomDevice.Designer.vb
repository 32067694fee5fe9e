Option Strict On
Option Explicit On

Namespace Wacom_STU
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectWacomDevice
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.m_devList = New System.Windows.Forms.ListBox()
        Me.m_btnOk = New System.Windows.Forms.Button()
        Me.m_btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'm_devList
        '
        Me.m_devList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.m_devList.FormattingEnabled = True
        Me.m_devList.Location = New System.Drawing.Point(12, 12)
        Me.m_devList.Name = "m_devList"
        Me.m_devList.Size = New System.Drawing.Size(256, 108)
        Me.m_devList.TabIndex = 0
        '
        'm_btnOk
        '
        Me.m_btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.m_btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_btnOk.Location = New System.Drawing.Point(99, 140)
        Me.m_btnOk.Name = "m_btnOk"
        Me.m_btnOk.Size = New System.Drawing.Size(75, 23)
        Me.m_btnOk.TabIndex = 1
        Me.m_btnOk.Text = "&OK"
        Me.m_btnOk.UseVisualStyleBackColor = True
        '
        'm_btnCancel
        '
        Me.m_btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_btnCancel.Location = New System.Drawing.Point(193, 140)
        Me.m_btnCancel.Name = "m_btnCancel"
        Me.m_btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.m_btnCancel.TabIndex = 2
        Me.m_btnCancel.Text = "&Abbrechen"
        Me.m_btnCancel.UseVisualStyleBackColor = True
        '
        'SelectWacomDevice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 175)
        Me.Controls.Add(Me.m_btnCancel)
        Me.Controls.Add(Me.m_btnOk)
        Me.Controls.Add(Me.m_devList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectWacomDevice"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wählen Sie bitte eines Gerät"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents m_devList As System.Windows.Forms.ListBox
    Friend WithEvents m_btnOk As System.Windows.Forms.Button
    Friend WithEvents m_btnCancel As System.Windows.Forms.Button

End Class
End Namespace
