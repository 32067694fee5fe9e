Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Impl

''' <summary>
''' The default pad's capture window. The signer writes in it with pen or mouse; the strokes are kept
''' and painted. The user cannot close it: a close is turned into hiding it and telling the
''' signature.
''' </summary>
<ComVisible(False)>
Friend Class Form2
    Implements ISelvoTra_Form

    Private m_sig As Signature
    ''' <summary>
    ''' Protected so that Form1 can replace the width from its ini once this constructor has run;
    ''' both the painting and the image use this pen.
    ''' </summary>
    Protected m_pen As New Pen(Color.DarkBlue, 2)
    ''' <summary>
    ''' Each pen-down makes one list of points; a stroke of a single point is kept but never drawn.
    ''' </summary>
    Private m_strokes As New List(Of List(Of Point))

    Public Sub New(ByVal sig As Signature)
        InitializeComponent()
        m_sig = sig
        Dim profiler As New TC_Form_Profile
        profiler.load(Me)
    End Sub

    Public Function get_sig_image(ByRef bkBrush As Brush) As Bitmap Implements ISelvoTra_Form.get_sig_image
        ' The image has the client area's size, and the strokes are in client coordinates, so they
        ' land without any scaling.
        Dim bmp As New Bitmap(ClientSize.Width, ClientSize.Height)
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.FillRectangle(bkBrush, 0, 0, bmp.Width, bmp.Height)
            draw_strokes(gr)
        End Using
        Return bmp
    End Function

    Public Sub erase_signature() Implements ISelvoTra_Form.erase_signature
        m_strokes.Clear()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Shadows hides Form.Width, so callers through ISelvoTra_Form get and set the client width,
    ''' not the outer window width.
    ''' </summary>
    Public Shadows Property width As Integer Implements ISelvoTra_Form.width
        Get
            Return ClientSize.Width
        End Get
        Set(value As Integer)
            ClientSize = New Size(value, ClientSize.Height)
        End Set
    End Property

    Public Shadows Property height As Integer Implements ISelvoTra_Form.height
        Get
            Return ClientSize.Height
        End Get
        Set(value As Integer)
            ClientSize = New Size(ClientSize.Width, value)
        End Set
    End Property

    Private Sub draw_strokes(ByVal gr As Graphics)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        For Each stroke As List(Of Point) In m_strokes
            ' DrawLines needs at least two points, so a bare click leaves no mark.
            If stroke.Count > 1 Then
                gr.DrawLines(m_pen, stroke.ToArray())
            End If
        Next
    End Sub

    Private Sub Form2_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            ' Each left press starts a new stroke; MouseMove only ever extends the last one.
            m_strokes.Add(New List(Of Point) From {e.Location})
        End If
    End Sub

    Private Sub Form2_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        ' The Count check keeps Last() from failing when a drag arrives before any press was
        ' recorded here.
        If e.Button = MouseButtons.Left AndAlso m_strokes.Count > 0 Then
            m_strokes.Last().Add(e.Location)
            Invalidate()
        End If
    End Sub

    Private Sub Form2_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        draw_strokes(e.Graphics)
    End Sub

    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is cancelled; a close from code or from Windows goes through.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
            ' The signature then hides its monitor and deletes any output file.
            m_sig.formClosed()
        End If
    End Sub
End Class
