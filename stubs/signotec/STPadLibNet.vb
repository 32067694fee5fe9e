' Stand-in for signotec.STPadLibNet, the signotec pad library (STPadLib, STPadLibControl, the
' hotspot event arguments and the enums), written from its callers in ST_Pad only. A plain pad:
' the attached pads are set by the one who tries it (STPadLib.Devices, none by default), the
' display is a picture that the Display* calls draw into, hotspot presses and pen points are
' handed in through PressAt and PenPoint as the signer's finger and pen would. PDFs are not
' rendered: DisplaySetPDF draws an outline of the page part.
Imports System.Text.RegularExpressions

Namespace Global.signotec.STPadLibNet

Public Enum DisplayTarget
    ForegroundBuffer
    BackgroundBuffer
    OverlayBuffer
End Enum

Public Enum MeasurementUnit
    Pixels
    Millimeters
End Enum

Public Enum MirrorMode
    MODE_MIRROR_VERTICAL
End Enum

Public Enum PdfFlag
    ST_PDF_DEFAULT
End Enum

Public Enum TextAlignment
    Left
End Enum

Public Enum SignatureImageFlag
    STSIG_IMAGEFLAG_ENFORCE_SIZE
End Enum

Public Class SensorHotSpotPressedEventArgs
    Inherits EventArgs
    Public ReadOnly hotSpotId As Integer
    Public Sub New(id As Integer)
        hotSpotId = id
    End Sub
End Class

' An attached pad: its port is "HID;" (USB) or "IP=host:port;".
Public Class PadDevice
    Public Name As String
    Public Type As Integer
    Public Port As String
    Public Size As Size
    Public Sub New(name As String, type As Integer, Optional port As String = "HID;", Optional width As Integer = 640, Optional height As Integer = 480)
        Me.Name = name
        Me.Type = type
        Me.Port = port
        Me.Size = New Size(width, height)
    End Sub
End Class

Public Class STPadLib
    Implements IDisposable

    ' The pads attached to this machine; set by the one who tries it.
    Public Shared Devices As New List(Of PadDevice)

    Public Event SensorHotSpotPressed(sender As Object, e As SensorHotSpotPressedEventArgs)
    Friend Event DisplayChanged As EventHandler

    Public Property ControlAppName As String

    Private m_port As String = "HID;"
    Private m_open As PadDevice
    Private m_buffers As Bitmap()
    Private m_target As DisplayTarget = DisplayTarget.ForegroundBuffer
    Private m_overlayRect As Rectangle
    Private m_font As Font = SystemFonts.DefaultFont
    Private m_fontColor As Color = Color.Black
    Private m_hotSpots As New List(Of Rectangle)
    Private m_signing As Boolean
    Private m_strokes As New List(Of List(Of Point))
    Private m_penDown As Boolean
    Private m_pdfFile As String
    Private m_pdfPages As New List(Of SizeF)
    Private m_pdfRect As RectangleF

    ' Returns 1 for "HID;" or "IP=host:port;", 0 for anything else.
    Public Function DeviceSetComPort(port As String) As Integer
        If port Is Nothing OrElse Not (port = "HID;" OrElse Regex.IsMatch(port, "^IP=[^:;\s]+:\d{1,5};$")) Then Return 0
        m_port = port
        Return 1
    End Function

    Private Function reachable() As List(Of PadDevice)
        Return Devices.Where(Function(d) String.Equals(d.Port, m_port, StringComparison.OrdinalIgnoreCase)).ToList()
    End Function

    Public Function DeviceGetCount() As Integer
        Return reachable().Count
    End Function

    Public Sub DeviceGetInfo(ByRef name As String, ByRef type As Integer, index As Integer)
        Dim d As PadDevice = reachable()(index)
        name = d.Name
        type = d.Type
    End Sub

    Public Sub DeviceOpen(index As Integer)
        If m_open IsNot Nothing Then Throw New InvalidOperationException("Gerät ist bereits geöffnet")
        m_open = reachable()(index)
        m_buffers = {blank(), blank(), blank()}
        m_target = DisplayTarget.ForegroundBuffer
        m_overlayRect = Rectangle.Empty
        m_hotSpots.Clear()
        changed()
    End Sub

    Public Sub DeviceClose(index As Integer)
        m_open = Nothing
        m_signing = False
        changed()
    End Sub

    Private Function device() As PadDevice
        If m_open Is Nothing Then Throw New InvalidOperationException("Kein Gerät geöffnet")
        Return m_open
    End Function

    Public ReadOnly Property DisplayWidth As Integer
        Get
            Return device().Size.Width
        End Get
    End Property

    Public ReadOnly Property DisplayHeight As Integer
        Get
            Return device().Size.Height
        End Get
    End Property

    ' ---- display ----
    Private Function blank() As Bitmap
        Dim bmp As New Bitmap(DisplayWidth, DisplayHeight)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
        End Using
        Return bmp
    End Function

    Private Sub draw(paint As Action(Of Graphics))
        device()
        Using g As Graphics = Graphics.FromImage(m_buffers(m_target))
            paint(g)
        End Using
        changed()
    End Sub

    Private Sub changed()
        RaiseEvent DisplayChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub DisplaySetTarget(target As DisplayTarget)
        m_target = target
    End Sub

    ' Erases the foreground and the overlay; the overlay rectangle goes with it.
    Public Sub DisplayErase()
        m_buffers(DisplayTarget.ForegroundBuffer) = blank()
        m_buffers(DisplayTarget.OverlayBuffer) = blank()
        m_overlayRect = Rectangle.Empty
        changed()
    End Sub

    Public Sub DisplaySetImage(x As Integer, y As Integer, image As Bitmap)
        draw(Sub(g) g.DrawImage(image, x, y, image.Width, image.Height))
    End Sub

    Public Sub DisplaySetImageFromFile(x As Integer, y As Integer, file As String)
        Using bmp As New Bitmap(file)
            DisplaySetImage(x, y, bmp)
        End Using
    End Sub

    ' Copies the picture of the store buffer into the current target.
    Public Sub DisplaySetImageFromStore(store As DisplayTarget)
        Dim src As Bitmap = m_buffers(store)
        draw(Sub(g) g.DrawImageUnscaled(src, 0, 0))
    End Sub

    Public Sub DisplaySetOverlayRect(x As Integer, y As Integer, width As Integer, height As Integer)
        m_overlayRect = New Rectangle(x, y, width, height)
        changed()
    End Sub

    Public Sub DisplaySetFont(font As Font)
        m_font = font
    End Sub

    Public Sub DisplaySetFontColor(color As Color)
        m_fontColor = color
    End Sub

    Public Sub DisplaySetTextInRect(x As Integer, y As Integer, width As Integer, height As Integer, align As TextAlignment, text As String)
        draw(Sub(g)
                 Using b As New SolidBrush(m_fontColor)
                     g.DrawString(text, m_font, b, New RectangleF(x, y, width, height))
                 End Using
             End Sub)
    End Sub

    ' No renderer: draws the outline of the selected page part and names the page.
    Public Sub DisplaySetPDF(x As Integer, y As Integer, page As Integer, scale As Double, flag As PdfFlag)
        pageSize(page)
        draw(Sub(g)
                 g.DrawRectangle(Pens.Gray, x, y, CInt(m_pdfRect.Width * scale), CInt(m_pdfRect.Height * scale))
                 g.DrawString(IO.Path.GetFileName(m_pdfFile) & ", Seite " & page, SystemFonts.DefaultFont, Brushes.Gray, x + 4, y + 4)
             End Sub)
    End Sub

    ' What the pad shows: foreground, the overlay rectangle of the overlay buffer, the ink.
    Public Function DisplayPicture() As Bitmap
        If m_open Is Nothing Then Return Nothing
        Dim pic As New Bitmap(m_buffers(DisplayTarget.ForegroundBuffer))
        Using g As Graphics = Graphics.FromImage(pic)
            If Not m_overlayRect.IsEmpty Then g.DrawImage(m_buffers(DisplayTarget.OverlayBuffer), m_overlayRect, m_overlayRect, GraphicsUnit.Pixel)
            drawStrokes(g, Pens.Blue)
        End Using
        Return pic
    End Function

    ' ---- sensor ----
    ' Ids are handed out in order from 0 until SensorClearHotSpots.
    Public Function SensorAddHotSpot(x As Integer, y As Integer, width As Integer, height As Integer) As Integer
        device()
        m_hotSpots.Add(New Rectangle(x, y, width, height))
        Return m_hotSpots.Count - 1
    End Function

    Public Sub SensorClearHotSpots()
        m_hotSpots.Clear()
    End Sub

    ' Scrolling moves a rendered document, which the stand-in has not: these three do nothing.
    Public Sub SensorSetPenScrollingEnabled(enable As Boolean)
    End Sub

    Public Sub SensorSetScrollArea(x As Integer, y As Integer, width As Integer, height As Integer)
    End Sub

    Public Sub DisplaySetScrollPos(x As Integer, y As Integer)
    End Sub

    ' The signer's finger at a display point: raises SensorHotSpotPressed for the
    ' hotspot there; False when no device is open or no hotspot lies there.
    Public Function PressAt(x As Integer, y As Integer) As Boolean
        If m_open Is Nothing Then Return False
        Dim id As Integer = m_hotSpots.FindIndex(Function(r) r.Contains(x, y))
        If id < 0 Then Return False
        RaiseEvent SensorHotSpotPressed(Me, New SensorHotSpotPressedEventArgs(id))
        Return True
    End Function

    ' ---- signature ----
    Public ReadOnly Property SignatureState As Boolean
        Get
            Return m_signing
        End Get
    End Property

    Public Sub SignatureStart()
        device()
        If m_signing Then Throw New InvalidOperationException("Unterschrift läuft bereits")
        m_strokes.Clear()
        m_penDown = False
        m_signing = True
        changed()
    End Sub

    Public Sub SignatureRetry()
        If Not m_signing Then Throw New InvalidOperationException("Keine Unterschrift gestartet")
        m_strokes.Clear()
        m_penDown = False
        changed()
    End Sub

    Public Sub SignatureCancel()
        m_signing = False
        m_strokes.Clear()
        changed()
    End Sub

    ' Ends the capture and keeps the points for SignatureSaveAsStreamEx.
    Public Sub SignatureConfirm()
        If Not m_signing Then Throw New InvalidOperationException("Keine Unterschrift gestartet")
        m_signing = False
    End Sub

    ' A pen point in display pixels as the signer's pen gives it; pressure 0 lifts the
    ' pen. Taken only while a signature is started.
    Public Function PenPoint(x As Integer, y As Integer, Optional pressure As Integer = 1) As Boolean
        If Not m_signing Then Return False
        If pressure <= 0 Then
            m_penDown = False
        Else
            If Not m_penDown Then m_strokes.Add(New List(Of Point))
            m_penDown = True
            m_strokes(m_strokes.Count - 1).Add(New Point(x, y))
        End If
        changed()
        Return True
    End Function

    Private Sub drawStrokes(g As Graphics, pen As Pen)
        For Each s As List(Of Point) In m_strokes
            If s.Count = 1 Then g.DrawRectangle(pen, s(0).X, s(0).Y, 1, 1)
            If s.Count > 1 Then g.DrawLines(pen, s.ToArray())
        Next
    End Sub

    ' Draws the points, their bounds fitted into width x height and centred, on white.
    Public Function SignatureSaveAsStreamEx(resolution As Integer, width As Integer, height As Integer, penWidth As Integer, penColor As Color, flags As SignatureImageFlag) As Bitmap
        Dim pts As List(Of Point) = m_strokes.SelectMany(Function(s) s).ToList()
        If pts.Count = 0 Then Throw New InvalidOperationException("Keine Unterschrift vorhanden")
        Dim bmp As New Bitmap(width, height)
        bmp.SetResolution(resolution, resolution)
        ' Width 0 asks for the pad's own pen: a quarter millimetre at the given resolution.
        Dim w As Integer = If(penWidth > 0, penWidth, Math.Max(1, resolution \ 100))
        Dim minX As Integer = pts.Min(Function(p) p.X), minY As Integer = pts.Min(Function(p) p.Y)
        Dim bw As Single = Math.Max(1, pts.Max(Function(p) p.X) - minX), bh As Single = Math.Max(1, pts.Max(Function(p) p.Y) - minY)
        Dim f As Single = Math.Min((width - 2 * w) / bw, (height - 2 * w) / bh)
        Using g As Graphics = Graphics.FromImage(bmp), pen As New Pen(penColor, w)
            g.Clear(Color.White)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TranslateTransform((width - bw * f) / 2, (height - bh * f) / 2)
            g.ScaleTransform(f, f)
            g.TranslateTransform(-minX, -minY)
            pen.Width = w / f
            pen.StartCap = Drawing2D.LineCap.Round : pen.EndCap = Drawing2D.LineCap.Round : pen.LineJoin = Drawing2D.LineJoin.Round
            drawStrokes(g, pen)
        End Using
        Return bmp
    End Function

    ' ---- PDF ----
    ' Takes the page sizes from the file.
    Public Sub PDFLoad(file As String, password As String)
        Using doc As UglyToad.PdfPig.PdfDocument = UglyToad.PdfPig.PdfDocument.Open(file)
            m_pdfPages = doc.GetPages().Select(Function(pg) New SizeF(CSng(pg.Width), CSng(pg.Height))).ToList()
        End Using
        m_pdfFile = file
    End Sub

    Private Function pageSize(page As Integer) As SizeF
        If page < 1 OrElse page > m_pdfPages.Count Then Throw New ArgumentOutOfRangeException("page")
        Return m_pdfPages(page - 1)
    End Function

    ' One PDF point is one display pixel at scale 1.0.
    Private Shared Function toPoints(v As Double, unit As MeasurementUnit) As Single
        Return CSng(If(unit = MeasurementUnit.Millimeters, v * 72 / 25.4, v))
    End Function

    Public Function PDFGetHeight(page As Integer, unit As MeasurementUnit) As Double
        Dim h As Single = pageSize(page).Height
        Return If(unit = MeasurementUnit.Millimeters, h * 25.4 / 72, h)
    End Function

    ' Selects the part of the page that DisplaySetPDF draws, clipped to the page.
    Public Sub PDFSelectRect(page As Integer, x As Double, y As Double, width As Double, height As Double, unit As MeasurementUnit)
        Dim r As New RectangleF(toPoints(x, unit), toPoints(y, unit), toPoints(width, unit), toPoints(height, unit))
        r.Intersect(New RectangleF(PointF.Empty, pageSize(page)))
        m_pdfRect = r
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_open = Nothing
        m_signing = False
    End Sub
End Class

' Shows the display picture of the pad given to ControlSetSTPadLib.
Public Class STPadLibControl
    Inherits Panel

    Private WithEvents m_lib As STPadLib

    Public Property ControlAppName As String
    Public Property ControlBackColor As Color = Color.White
    Public Property ControlMirrorDisplay As MirrorMode
    Public Property ControlPenColor As Color
    Public Property ControlPenWidth As Integer
    Public Property ControlRectColor As Color
    Public Property DeviceLedDefaultFlag As Boolean
    Public Property DisplayRotation As Integer
    Public Property DisplayScrollSpeed As Integer

    Public Sub New()
        DoubleBuffered = True
    End Sub

    Public Sub ControlSetSTPadLib(padLib As STPadLib)
        m_lib = padLib
        Invalidate()
    End Sub

    Private Sub padChanged(sender As Object, e As EventArgs) Handles m_lib.DisplayChanged
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.Clear(ControlBackColor)
        Dim pic As Bitmap = If(m_lib Is Nothing, Nothing, m_lib.DisplayPicture())
        If pic Is Nothing Then Return
        Using pic
            e.Graphics.DrawImage(pic, ClientRectangle)
        End Using
    End Sub
End Class

End Namespace
