' Displays the signature object's current image, refreshed by a one-second timer and centred in
' the window. showMonitor shows the form, loads its saved layout and starts the timer. Each tick
' fetches a new image and repaints. hideMonitor stops the timer, saves the layout, hides the form
' and frees the bitmap.
Imports signoLittleHelper

Friend Class Monitor_Form

    Private m_bmp As System.Drawing.Bitmap
    Private WithEvents m_timer As Timer = New Timer
    Private m_sig As SelvoTra_Impl.Signature

    Public Sub New(ByRef sig As SelvoTra_Impl.Signature)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_sig = sig
        m_timer.Interval = 1000

        Me.DoubleBuffered = True

    End Sub

    Public Sub freeBitmap()
        If IsNothing(m_bmp) = False Then
            m_bmp.Dispose()
            m_bmp = Nothing
            Me.Invalidate()
            Me.Update()
        End If
    End Sub


    Private Sub Monitor_Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If IsNothing(m_bmp) = False Then
            Dim pt As PointF
            pt = New PointF
            Dim frmSize As Size = Me.ClientSize()
            ' A smaller bitmap is centred: width 200 in a 500-wide client gives X = (500 - 200) /
            ' 2 = 150, while a larger one starts at 0 and is clipped.
            If (m_bmp.Width < frmSize.Width) Then
                pt.X = (frmSize.Width - m_bmp.Width) / 2
            Else
                pt.X = 0.0
            End If
            If (m_bmp.Height < frmSize.Height) Then
                pt.Y = (frmSize.Height - m_bmp.Height) / 2
            Else
                pt.Y = 0.0
            End If
            e.Graphics.DrawImage(m_bmp, pt)
        End If
    End Sub

    Private Sub on_timer(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_timer.Tick
        m_bmp = m_sig.currentImage()
        Me.Invalidate()
        Me.Update()
    End Sub

    Public Sub showMonitor()
        Dim savSetting As TC_Form_Profile = New TC_Form_Profile()
        Me.Show()
        savSetting.load(Me, True)
        m_timer.Start()
    End Sub

    Public Sub hideMonitor()
        ' The timer is stopped first so that no tick can set m_bmp again after freeBitmap clears
        ' it.
        m_timer.Stop()
        Dim savSetting As TC_Form_Profile = New TC_Form_Profile()
        savSetting.save(Me, True)
        Me.Hide()
        Me.freeBitmap()
    End Sub

    Private Sub Monitor_Form_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A close by the user is cancelled so the form stays available to showMonitor; for any
        ' other close reason the layout is saved and the close goes ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        Else
            Dim savSetting As TC_Form_Profile = New TC_Form_Profile()
            savSetting.save(Me, True)
        End If


    End Sub

End Class
