' Lists each attached pad as "Gerät #i" and shows the same number on that pad's own screen, so the
' user can match entries to devices; closing the dialog blacks those screens out, and
' selectedDevice returns the chosen index, or -1 if OK was never clicked.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Imports wgssSTU

Namespace Wacom_STU
<ComVisible(False)> Friend Class SelectWacomDevice

    Dim m_devices As UsbDevices = Nothing
    Dim m_devIndex As Integer = -1

    Public Sub New(ByRef usbDevList As UsbDevices)
        Me.InitializeComponent()
        m_devices = usbDevList
        For i As Integer = 0 To usbDevList.Count - 1
            m_devList.Items.Add("STU Pad Gerät #" & Convert.ToString(i))

            ' The constructor connects to read the pad's capabilities; showDeviceNumber then
            ' connects again, draws i, disconnects and swallows its own errors.
            Dim dev As New STU_Monitor(usbDevList(i))
            dev.showDeviceNumber(i)
        Next
        m_devList.Refresh()
        ' Preselects the first pad, so OK without a choice yields 0.
        m_devList.SelectedIndex = 0
    End Sub

    Private Sub m_btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnOk.Click
        m_devIndex = m_devList.SelectedIndex
    End Sub

    Public ReadOnly Property selectedDevice() As Integer
        Get
            Return m_devIndex
        End Get
    End Property

    Private Sub SelectWacomDevice_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If (m_devices IsNot Nothing) Then
            For i As Integer = 0 To m_devices.Count - 1
                ' eraseDeviceNumber paints each pad's screen black, removing the numbers shown by
                ' the constructor.
                Dim dev As New STU_Monitor(m_devices(i))
                dev.eraseDeviceNumber()
            Next
        End If
    End Sub

End Class
End Namespace
