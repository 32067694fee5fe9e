Namespace Wacom.Signature.SDK
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Signature_SDK_Window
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Signature_SDK_Window))
        Me.AxSigCtl1 = New Florentis.AxSigCtl()
        CType(Me.AxSigCtl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxSigCtl1
        '
        Me.AxSigCtl1.Location = New System.Drawing.Point(30, 41)
        Me.AxSigCtl1.Name = "AxSigCtl1"
        Me.AxSigCtl1.OcxState = CType(resources.GetObject("AxSigCtl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSigCtl1.Size = New System.Drawing.Size(189, 94)
        Me.AxSigCtl1.TabIndex = 0
        '
        'Signature_SDK_Window
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.AxSigCtl1)
        Me.Name = "Signature_SDK_Window"
        Me.Text = "Signature_SDK_Window"
        CType(Me.AxSigCtl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AxSigCtl1 As Florentis.AxSigCtl
End Class
End Namespace
