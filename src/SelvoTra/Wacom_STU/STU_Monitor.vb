Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.IO

Imports SelvoTra.SelvoTra_Interfaces
Imports SelvoTra.SelvoTra_Impl

Imports wgssSTU

Namespace Wacom_STU
''' <summary>
''' Form tied to one pad. It holds the pad connection only during setup, number display and signing.
''' Pen samples are kept in tablet coordinates and scaled to each output, and the window mirrors the
''' strokes.
''' </summary>
<ComVisible(False)> Friend Class STU_Monitor

    ' This code shows you how to use a Wacom STU device.
    ' The user will need to refer to the WacomGSS.STU.chm help file for more details.
    '
    ' The STU protocol was modified to use a 24-bit LCD color encoding scheme.
    '   Previously the STU device used a 16-bit color encoding scheme.
    ' All new software written should use 24-bit LCD color encoding with the STU-500 and STU-520 devices.
    '   This allows much better antialiased appearance when displaying bitmap and text data.
    ' For compatibility, this code leaves the default setting of 16-bit color encoding for existing software.
    ' (If the STU device does not support 24-bit LCD color encoding, then 16-bit mode will be automatically used.)

    Private m_dev As IUsbDevice


    ' Represents the WG Tablet Framework object.
    ' @field
    ' @type wgssSTU.Tablet
    Private WithEvents m_tab As New Tablet

    ' Represents the Protocol Helper object.
    ' @field
    ' @type wgssSTU.ProtocolHelper
    Dim m_ph As New ProtocolHelper

    ' Represents the device capabilities.
    ' @field
    ' @type wgssSTU.Capability
    Private m_tab_caps As ICapability

    ' Represents the device information.
    ' @field
    ' @type wgssSTU.Information
    Dim m_tab_info As IInformation

    ' Used to control the encoding type.
    ' @field
    ' @type int
    '
    ' The STU protocol was modified to use a 24-bit LCD color encoding scheme.
    '   Previously the STU device used a 16-bit color encoding scheme.
    ' All new software written should use 24-bit LCD color encoding with the STU-500 and STU-520 devices.
    '   This allows much better antialiased appearance when displaying bitmap and text data.
    ' For compatibility, this code leaves the default setting of 16-bit color encoding for existing software.
    ' (If the STU device does not support 24-bit LCD color encoding, then 16-bit mode will be automatically used.)
    Dim m_enc_mode As Byte = 0

    ' Represents the background bitmap.
    ' @field
    ' @type Bitmap
    Dim m_initial_form_bk As Bitmap

    ' Represents the background bitmap used on the tablet.
    ' @field
    ' @type type
    Dim m_initial_tab_bk As Bitmap

    ' Represents the pen object.
    ' @field
    ' @type Pen
    Dim m_pen As Pen

    ' Represents if the pen is writing.
    ' @field
    ' @type bool
    Dim m_is_writing As Boolean = False

    ' Represents the signature.
    ' @field
    ' @type List<Point>
    Dim m_signature As New List(Of Point)


    '/// <summary>
    '/// Send a bitmap to the device
    '/// </summary>
    '/// <param name="bmp">the bitmap to display</param>
    Private Sub bitmap_to_tab(ByVal bmp As Bitmap)

        ' Needs a connected tablet and loaded m_tab_caps. resizeAndFlatten fits the PNG to
        ' screenWidth by screenHeight with Scale_Fit and encodes it with m_enc_mode, which is 0
        ' here.
        Dim m As MemoryStream = Nothing        'System.IO.MemoryStream
        Try
            m = New MemoryStream      'this holds the bytes of the image in PNG format.
            bmp.Save(m, System.Drawing.Imaging.ImageFormat.Png)

            '' The resizeAndFlatten function also compresses the data into a ZLIB DEFLATE byte array.
            Dim bmp_data() As Byte = CType(m_ph.resizeAndFlatten(m.ToArray(), 0, 0, CType(bmp.Width, UInteger), CType(bmp.Height, UInteger), _
                                                                m_tab_caps.screenWidth, m_tab_caps.screenHeight, m_enc_mode, wgssSTU.Scale.Scale_Fit, 0, 0), Byte())

            ' display the graphic
            m_tab.writeImage(m_enc_mode, bmp_data)
        Finally
            If (m IsNot Nothing) Then m.Dispose()
        End Try

    End Sub

    'Calculates the ideal LCD size to capture the signature based on the Tablet's DPI
    '-----------------------------------------------------------------------------------
    'Parameters
    'dpi - value that will scale the image for the LCD depending on
    '      the Tablets Dots Per Inch
    ' Returns a calculated size of a signature based on the tablet's DPI
    Private Function calc_bitmap_size(ByVal dpi As Integer) As Size
        ' Dividing by 2540 treats tablet units as 1/2540 inch. For example, tabletMaxX 9600 at 96
        ' dpi gives 9600 / 2540 * 96 = 362.8, rounded to 363 pixels.
        Return New System.Drawing.Size(CType((m_tab_caps.tabletMaxX / 2540.0F * dpi), Integer) _
            , CType((m_tab_caps.tabletMaxY / 2540.0F * dpi), Integer))
    End Function


    ''' <summary>
    ''' m_initial_form_bk is built once and only supplies size and pixel format. The pad background
    ''' is rebuilt on every call and the previous one is disposed. A null or empty prompt leaves a
    ''' plain white screen.
    ''' </summary>
    Private Sub prepare_backgrounds(Optional ByVal prompt As String = "Bitte unterschreiben Sie hier ...")

        Dim gr As Graphics = Nothing
        Dim font As Font = Nothing
        Try

            If (m_initial_form_bk Is Nothing) Then
                m_initial_form_bk = New Bitmap(m_tab_caps.screenWidth _
                                                , m_tab_caps.screenHeight, Imaging.PixelFormat.Format32bppArgb)
            End If
            If (m_initial_tab_bk IsNot Nothing) Then

                m_initial_tab_bk.Dispose()
                m_initial_tab_bk = Nothing
            End If
            m_initial_tab_bk = CType(m_initial_form_bk.Clone(), Bitmap)
            gr = Graphics.FromImage(m_initial_tab_bk)

            gr.Clear(Color.White)
            If ((String.IsNullOrEmpty(prompt)) = False) Then

                font = New Font(FontFamily.GenericSansSerif, 18, FontStyle.Bold, GraphicsUnit.Pixel)
                gr.DrawString(prompt, font, Brushes.Black, New Point(5, 5))
            End If
        Finally
            If font IsNot Nothing Then
                font.Dispose()


            End If
            If gr IsNot Nothing Then
                gr.Dispose()
            End If
        End Try


    End Sub

    'Sets the prompt to show on the LCD
    Public WriteOnly Property prompt() As String
        Set(ByVal value As String)

            ' Only the stored background changes; the pad shows it at the next reset.
            prepare_backgrounds(value)

        End Set
    End Property

    ''Connects to the device using the Tablet Framework (TF)
    'Throws an error if the tablet framework fails to establish
    'connection with the tablet
    Private Sub connect_tab()
        ' A nonzero code becomes an STU_Exception carrying the SDK message. Inking is switched off
        ' afterwards, so no samples arrive until start_signing turns it on.
        Dim err As IErrorCode = m_tab.usbConnect(m_dev, True)
        If err.value <> 0 Then

            Throw New STU_Exception(err.message)
        End If

        m_tab.setInkingMode(0)
    End Sub

    'Creates a new instance of the STU_Monitor Tablet Device object.
    '-----------------------------------------------------------------------
    'Parameters:
    'dev - device that represents the Tablet screen
    '----------------------------------------------------------------------
    Public Sub New(ByVal dev As IUsbDevice)
        MyBase.New()

        '  This call is required by the Windows Form Designer.
        InitializeComponent()

        m_dev = dev
        ' This runs outside the Try, so a failed connection throws before anything needs
        ' disconnecting.
        connect_tab()


        Try

            ' Capabilities are read once and cached, because later scaling uses them while the pad
            ' is disconnected.
            m_tab_caps = m_tab.getCapability()

            ' referesh capability object
            m_tab_info = m_tab.getInformation()


            Me.SuspendLayout()
            Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
            Dim sz As System.Drawing.Size
            ' Sizing the mirror from the tablet extent at 96 dpi keeps the pad's aspect ratio.
            sz = calc_bitmap_size(96)
            Me.ClientSize = sz
            Me.ResumeLayout()

            Dim dpi As SizeF = Me.AutoScaleDimensions
            Dim nib_sz_mm As Single = 0.7F
            ' A 0.7 mm nib at 96 dpi gives 0.7 / 25.4 * 96 = about 2.65 pixels.
            m_pen = New Pen(Color.DarkBlue, nib_sz_mm / 25.4F * ((dpi.Width + dpi.Height) / 2))
            m_pen.StartCap = LineCap.Round
            m_pen.EndCap = LineCap.Round
            m_pen.LineJoin = LineJoin.Round

            prepare_backgrounds("Bitte unterschreiben Sie hier ...")
        Finally

            ' The pad is released after setup; start_signing reconnects.
            m_tab.disconnect()

        End Try


    End Sub

    ''' <summary>
    ''' Scales tablet coordinates to output_size. The (-1,-1) pen-up marker passes through unchanged
    ''' so strokes stay separated. For example, x 2400 with tabletMaxX 9600 and width 363 gives
    ''' 90.75, which rounds to 91.
    ''' </summary>
    Private Function tab2size(ByVal p As Point, ByVal output_size As Size) As Point
        '// need to cope with the no-contact value for p
        '// note that this works because we can never have negative screenWidth or screenHeight values
        If (p.X = -1) Then
            Return p
        Else
            Return Point.Round( _
                New PointF( _
                    CSng(CDbl(p.X) * output_size.Width / m_tab_caps.tabletMaxX), _
                    CSng(CDbl(p.Y) * output_size.Height / m_tab_caps.tabletMaxY) _
                    ) _
                )
        End If
    End Function

    Private Function convert4size(ByVal sz As Size) As List(Of Point)
        Dim result As New List(Of Point)
        For Each p As Point In m_signature
            result.Add(tab2size(p, sz))
        Next
        Return result
    End Function

    Private Function tab2client(ByVal p As Point) As Point
        Return tab2size(p, New Size(Me.ClientSize.Width, Me.ClientSize.Height))
    End Function

    Private Function tab2lcd(ByVal p As Point) As Point
        Return tab2size(p, New Size(m_tab_caps.screenWidth, m_tab_caps.screenHeight))
    End Function

    Private Function convert_points() As List(Of Point)
        Dim result As New List(Of Point)
        For Each p As Point In m_signature
            result.Add(tab2client(p))
        Next
        Return result
    End Function


    Private Function convert4lcd() As List(Of Point)
        Dim result As New List(Of Point)
        For Each p As Point In m_signature
            result.Add(tab2lcd(p))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Setting m_is_writing makes the next pen-up append a stroke break.
    ''' </summary>
    Private Sub add_point(ByVal x As Integer, ByVal y As Integer)
        m_is_writing = True
        m_signature.Add(New Point(x, y))
    End Sub

    ''' <summary>
    ''' A segment is drawn only when both ends are real samples, so a one-sample stroke draws
    ''' nothing.
    ''' </summary>
    Private Sub draw_signature(ByRef gfx As Graphics, ByVal sp As Pen, ByVal points As List(Of System.Drawing.Point))

        Dim oldp As New Point
        oldp.X = -1

        For Each p As Point In points

            If oldp.X <> -1 And p.X <> -1 Then
                gfx.DrawLine(sp, oldp, p)
            End If

            oldp = p

        Next

    End Sub

    Private Sub signature_to_tab()

        ' The strokes so far are drawn on a copy of the prompt background, so the prompt stays.
        Dim bmp As Bitmap = CType(m_initial_tab_bk.Clone(), Bitmap)
        Try
            Dim gfx As Graphics = Graphics.FromImage(bmp)
            draw_signature(gfx, m_pen, convert4lcd())
            gfx.Dispose()
            bitmap_to_tab(bmp)
        Finally
            bmp.Dispose()
        End Try

    End Sub

    Private Sub signature_to_screen()

        ' Drawing goes straight to the screen and is not kept; a repaint such as the Refresh in
        ' reset clears it.
        Dim gfx As Graphics = Me.CreateGraphics()
        draw_signature(gfx, m_pen, convert_points())
        gfx.Dispose()

    End Sub

    Private Sub on_pen(ByVal data As IPenData) Handles m_tab.onPenData

        ' Samples count only while inking mode is on, that is between start_signing and
        ' stop_signing. A nonzero sw is treated as pen contact.
        If (m_tab.getInkingMode() <> 0) Then
            If (data.sw <> 0) Then
                If (m_signature.Count = 0) Then
                    add_point(data.x, data.y)
                    Return
                End If

                Dim last As Point = m_signature.Last

                ' A sample is kept only if it moves more than 11 tablet units on either axis from
                ' the last kept point. After a (-1,-1) marker, the first sample of a new stroke is
                ' nearly always kept.
                If Math.Abs(last.X - data.x) > 11 Or Math.Abs(last.Y - data.y) > 11 Then
                    add_point(data.x, data.y)
                End If
            Else

                ' check if previously writing
                If (m_is_writing) Then
                    ' The mirror is redrawn once per pen-up, not on every sample.
                    m_signature.Add(New Point(-1, -1))
                    m_is_writing = False
                    signature_to_tab()
                    signature_to_screen()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs a connected tablet, because the pad screen is rewritten.
    ''' </summary>
    Private Sub reset()

        m_signature.Clear()
        bitmap_to_tab(m_initial_tab_bk)
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Errors are swallowed so that one failing pad does not stop the others from showing their
    ''' numbers. The pad is disconnected in every case.
    ''' </summary>
    Public Sub showDeviceNumber(ByVal n As Integer)

        Me.Hide()
        Dim font As Font = Nothing
        Try

            '  connect the USB device to the STU driver.
            connect_tab()

            Dim bmp As New Bitmap(m_tab_caps.screenWidth, m_tab_caps.screenHeight, Imaging.PixelFormat.Format32bppArgb)
            Dim gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.White)

            Dim prompt As String = String.Format("{0}", n)

            font = New Font(FontFamily.GenericSansSerif, 68, FontStyle.Bold, GraphicsUnit.Pixel)
            gr.DrawString(prompt, font, Brushes.Black, New Point(90, 45))
            gr.Dispose()

            bitmap_to_tab(bmp)
            bmp.Dispose()
        Catch
            ' Swallow the error.

        Finally
            If font IsNot Nothing Then font.Dispose()
            '  disconnect the USB device from the STU driver.
            m_tab.disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the pad screen black; errors are swallowed as in showDeviceNumber.
    ''' </summary>
    Public Sub eraseDeviceNumber()

        Me.Hide()
        Try
            '  connect the USB device to the STU driver.
            connect_tab()

            Dim bmp As New Bitmap(m_tab_caps.screenWidth, m_tab_caps.screenHeight, Imaging.PixelFormat.Format32bppArgb)
            Dim gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.Black)
            gr.Dispose()
            bitmap_to_tab(bmp)
            bmp.Dispose()
        Catch
            ' Swallow the error.
        Finally
            '  disconnect the USB device from the STU driver.
            m_tab.disconnect()
        End Try
    End Sub

    Public Sub start_signing()

        If (m_tab.isConnected()) Then
            If (m_tab.getInkingMode() <> 0) Then

                ' A second start while inking would clear the points collected so far.
                Throw New STU_Exception("Schon im Signierungsmodus! Bitte erst stoppen oder abbrechen die actuelle Signierung.")

            End If
        Else
            connect_tab()
        End If

        Try

            ' The pad and point list are reset before inking is enabled, so no sample lands on the
            ' old screen.
            reset()
            m_tab.setInkingMode(1)

            Dim profiler As New TC_Form_Profile()

            Me.Show()
            profiler.load(Me, True)

        Catch ex As Exception
            ' On any failure the pad is released before the exception is rethrown.
            m_tab.disconnect()
            Throw
        End Try
    End Sub

    Public Sub stop_signing()

        Try
            If (m_tab.isConnected()) Then
                ' Inking is turned off before the screen is cleared. The points remain in
                ' m_signature, so get_signature_bitmap still works afterwards.
                m_tab.setInkingMode(0)
                m_tab.setClearScreen()
            End If

            Dim profiler As New TC_Form_Profile()
            profiler.save(Me, True)

            Me.Hide()
        Finally
            If (m_tab.isConnected()) Then
                ' The pad is released even if saving the profile fails.
                m_tab.disconnect()
            End If
        End Try
    End Sub

    Public Sub reset_signature()
        reset()
    End Sub

    Private Function median_filter(ByVal points As List(Of Point)) As List(Of Point)

        Dim result As New List(Of Point)

        Dim i As Integer
        Dim j As Integer
        Dim px(0 To 15) As Integer
        Dim py(0 To 15) As Integer

        For i = 0 To points.Count - 1                 '// for all entries
            For j = 0 To 14                 '// create a 2-d median filter with 15 samples
                Dim k As Integer = i - j                        '// index of sample        
                '// assume that points after mouse up are the same as the last point
                If (k < 0) Then
                    k = 0
                End If

                If (k > points.Count - 1) Then
                    k = points.Count - 1
                End If

                px(j) = points(k).X
                py(j) = points(k).Y

            Next

            Array.Sort(px)                      '// sort the array
            Array.Sort(py)                      '// sort the array

            result.Add(New Point(px(8), py(8)))              '// put the median into the array    

        Next

        Return result

    End Function

    ''' <summary>
    ''' Crops to the bounding box of the points, the (-1,-1) pen-up markers skipped, plus a 25 pixel
    ''' margin, clamped to the bitmap. An empty list returns a full copy.
    ''' </summary>
    Private Function crop_signature(ByVal bmp As Bitmap, ByVal sig As List(Of Point)) As Bitmap
        ' trim the image
        Dim lmin As Integer = 8000
        Dim lmax As Integer = 0
        Dim tmin As Integer = 8000
        Dim tmax As Integer = 0

        Dim w As Integer
        Dim h As Integer
        If sig.Count = 0 Then
            Return CType(bmp.Clone(), Bitmap)
        End If
        For Each p As Point In sig
            If (p.X = -1) Then Continue For
            If (p.X < lmin) Then lmin = p.X
            If (p.X > lmax) Then lmax = p.X
            If (p.Y < tmin) Then tmin = p.Y
            If (p.Y > tmax) Then tmax = p.Y

        Next

        ' expand a bit
        lmin = lmin - 25
        lmax = lmax + 25
        tmin = tmin - 25
        tmax = tmax + 25

        ' limit to bitmap extent
        If (lmin < 0) Then lmin = 0
        If (lmax >= bmp.Width) Then lmax = bmp.Width - 1
        If (tmin < 0) Then tmin = 0
        If (tmax >= bmp.Height) Then tmax = bmp.Height - 1

        ' The + 1 counts both edge pixels; for example, 75 to 425 gives 351.
        w = lmax - lmin + 1
        h = tmax - tmin + 1

        Dim gr As Graphics = Nothing
        Dim bmp_cropped As Bitmap = Nothing

        Try

            bmp_cropped = New Bitmap(w, h, Imaging.PixelFormat.Format32bppArgb)

            gr = Graphics.FromImage(bmp_cropped)
            gr.DrawImage(bmp, _
                New Rectangle(0, 0, w, h), _
                New Rectangle(lmin, tmin, w, h), _
                GraphicsUnit.Pixel)

            ' The caller owns the returned bitmap. On failure it is disposed before the rethrow.
            Return bmp_cropped
        Catch e As Exception
            If Not (bmp_cropped Is Nothing) Then
                bmp_cropped.Dispose()
            End If
            Throw
        Finally
            If (gr IsNot Nothing) Then
                gr.Dispose()
            End If
        End Try
    End Function

    ''Creates a template bitmap from the signature which represents a 
    'stream of of System.Drawing.Points and converts them to the given DPI.
    '------------------------------------------------------------------------
    'Parameters:
    'dpi - This represents the Dots Per Inch of the bitmap
    Public Function get_signature_bitmap(Optional ByVal dpi As Integer = 600) As Object

        ' At 600 dpi the canvas covers the whole tablet area. The 9 pixel pen is about 0.38 mm
        ' wide at that resolution.
        Dim szT As Size = calc_bitmap_size(dpi)        'calc the size of the signature pad on the tablet
        Dim points As List(Of Point) = convert4size(szT)

        Dim pen As Pen = Nothing
        Dim gfx As Graphics = Nothing
        Dim bmp_untrimmed As Bitmap = Nothing
        Try

            pen = New Pen(Color.Black, 9)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            pen.LineJoin = LineJoin.Round


            ' A new ARGB bitmap starts fully transparent, so only the strokes are opaque.
            bmp_untrimmed = New Bitmap(szT.Width, szT.Height, Imaging.PixelFormat.Format32bppArgb)

            gfx = Graphics.FromImage(bmp_untrimmed)
            draw_signature(gfx, pen, points)

            Return crop_signature(bmp_untrimmed, points)

        Finally
            If (gfx IsNot Nothing) Then gfx.Dispose()
            If (pen IsNot Nothing) Then pen.Dispose()
            ' Safe to dispose here because the crop has already copied the pixels into its own
            ' bitmap.
            If (bmp_untrimmed IsNot Nothing) Then bmp_untrimmed.Dispose()
        End Try

    End Function

    Private Sub STU_Monitor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' After stop_signing the pad is disconnected, and the inking mode can only be set on a
        ' connected pad.
        If (m_tab.isConnected()) Then m_tab.setInkingMode(0)
        m_tab.setClearScreen()
        m_tab.disconnect()
    End Sub

    Private Sub STU_Monitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close by the user is cancelled, so the window is only hidden and later shown again;
        ' Dispose releases it. Application exit and shutdown still close it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub
End Class
End Namespace
