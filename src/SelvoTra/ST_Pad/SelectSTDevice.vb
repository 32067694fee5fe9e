' Lists the name of every device the pad object reports and exposes the index the user picked.
' selectedDevice stays -1 unless OK is clicked; it then takes the list's SelectedIndex, which is
' also -1 when nothing is selected.
Imports signoLittleHelper

Namespace ST_Pad
Friend Class SelectSTDevice

    Private m_devIndex As Integer = -1

    Public Sub New(ByRef pad As signotec.STPadLibNet.STPadLib)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dim devCnt As Integer = pad.DeviceGetCount()
        ' Items are added in index order, so list position i holds the name of device i.
        For i = 0 To devCnt - 1
            Dim devName As String = ""
            Dim devId As Integer = 0
            pad.DeviceGetInfo(devName, devId, i)
            Me.m_devList.Items.Add(devName)
        Next

    End Sub

    Private Sub m_btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnOk.Click
        m_devIndex = m_devList.SelectedIndex
    End Sub

    Public ReadOnly Property selectedDevice() As Integer
        Get
            Return m_devIndex
        End Get
    End Property

    Private Sub SelectSTDevice_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

End Class
End Namespace
