' Drives a signotec signature pad of the Alpha or Delta series, shows a background image or PDF
' page on it, and saves the captured signature through an image formatter. show() sets the
' connection (HID, or IP from the registry or from an XML file on the update server), picks a
' device, opens it and shows the background. With scrolling on, it first draws an OK toolbar and
' waits for its hotspot before the signature starts. saveSignature(), cancel() and newSignature()
' act on the running signature; close_monitor() closes the device and hides the monitor form. The
' pad object, device index and pad type are shared by all of these calls.
Imports System.Runtime.InteropServices
Imports signotec.STPadLibNet
Imports System.Drawing.Imaging
Imports System.IO
Imports SelvoTra.SelvoTra_Interfaces
Imports SelvoTra.SelvoTra_Impl
Imports Microsoft.Win32
Imports System.Xml
Imports System.Xml.Schema

Namespace ST_Pad
<ComVisible(False)>
Friend Class SelvoTra_ST_Alpha
    Implements ITCSignWithAlign, SelvoTra_Interfaces.ITCSign, IDisposable, IBacground_Properties, IPad_With_Background, IConfigurable, IScrollablePad
    ''' <summary>
    ''' Pad library instance owned by this class; WithEvents lets OnPadHotspot receive its hotspot
    ''' presses. Dispose sets it to Nothing.
    ''' </summary>
    Friend WithEvents m_pad As STPadLib = New STPadLib()
    ''' <summary>
    ''' Requested pad type, ST_ALPHA or ST_DELTA. getDeviceIndex can switch it to the type actually
    ''' found, which later changes the registry key used by read_ip_cfg and write_ip_cfg.
    ''' </summary>
    Private m_padType As ST_PAD_TYPE

    Public Enum ST_PAD_TYPE
        ST_NONE = 0
        ST_SIGMA = 1
        ST_OMEGA = 2
        ST_GAMA = 3
        ST_DELTA = 4
        ST_ALPHA = 5
    End Enum

    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Height in display pixels of the overlay toolbar drawn along the bottom edge in scroll mode.
    ''' </summary>
    Private Const TOOLBAR_HEIGHT As Integer = 80
    Private Const SCROLL_GUIDE As String = "Scrollen Sie das Dokument nach unten. Wenn Sie den Text gelesen haben, drücken Sie das grüne Aktionsfeld, um das Dokument zu unterschreiben"

    ''' <summary>
    ''' Per-pad-type registry paths under HKEY_CURRENT_USER holding the IP and port; if the key is
    ''' missing or has no IP, the pad is reached over HID.
    ''' </summary>
    Private Const REG_IP_ALPHA_CFG As String = "Software\Belbenor\selvotra\SelvoTra_ST_Alpha"
    Private Const REG_IP_DELTA_CFG As String = "Software\Belbenor\selvotra\SelvoTra_ST_Delta"


    Private Const XSD_NAME As String = "st_ip_clients.xsd"
    Private Const IP_XML_NAME As String = "st_ip_clients.xml"

    Private m_ini As String
    ''' <summary>
    ''' Index passed to DeviceOpen and DeviceClose; set by getDeviceIndex and copied to the monitor
    ''' in show().
    ''' </summary>
    Private m_device_index As Integer = 0
    Private m_monitor As ST_Pad_Monitor
    Private m_doc_name As String = New String("Unbekannt")
    Private m_file As String = New String("")

    ''' <summary>
    ''' Target signature size; saveSignature renders the bitmap at three times these values, so the
    ''' defaults give 300 x 600 pixels.
    ''' </summary>
    Private m_cx As Integer = 100
    Private m_cy As Integer = 200

    Private m_window_title As String

    Private m_bk_width As Integer = 200
    Private m_bk_height As Integer = 290
    ''' <summary>
    ''' Background file; Nothing means show() puts no background on the pad.
    ''' </summary>
    Private m_bk_file As String = Nothing
    Private m_bk_type As SelvoTra_Interfaces.BK_FILE_TYPES = BK_FILE_TYPES.PDF
    Private m_bk_page As Integer = 1

    Private m_formatter As Image_Formatter

    ''' <summary>
    ''' Read from the ini file in the constructor; when True, the IP comes from the update server
    ''' and configure() opens no dialog.
    ''' </summary>
    Private m_ip_cfg_from_update_server As Boolean = False
    ''' <summary>
    ''' Pen width for the saved signature bitmap, from the ini key PEN_WIDTH (default 0).
    ''' </summary>
    Private m_pen_width As Integer = 0

    Private m_horizontalAlign As HorizontalSignatureAlign = HorizontalSignatureAlign.Center
    Private m_verticalAlign As VerticalSignatureAlign = VerticalSignatureAlign.Center

    ''' <summary>
    ''' Only settable to True for ST_DELTA pads; show() uses it only for PDF pages taller than the
    ''' display.
    ''' </summary>
    Private m_scrollEnabled As Boolean = False
    ''' <summary>
    ''' Hotspot ids returned by SensorAddHotSpot; -1 means no hotspot registered. OnPadHotspot
    ''' compares pressed ids against them.
    ''' </summary>
    Private m_cancelId As Integer = -1
    Private m_okId As Integer = -1

    ''' <summary>
    ''' With exactly one device, index 0 is taken without checking its type. Otherwise the first
    ''' device of the requested type wins; if none matches but the other supported type is present,
    ''' m_padType and the index are switched to that device.
    ''' </summary>
    Private Sub getDeviceIndex()

        ' Index is reset to 0 first, so the single-device early exit below keeps index 0.
        Dim iCount As Integer = m_pad.DeviceGetCount()
        m_device_index = 0

        If iCount = 1 Then
            Exit Sub
        End If

        Dim optionalFound As Boolean = False
        Dim optionalFoundType As ST_PAD_TYPE = ST_PAD_TYPE.ST_NONE

        ' Example: requesting ST_ALPHA with devices of types 21 and 22 finds no match; each sets
        ' the fallback, so the index ends at 1 and m_padType becomes ST_DELTA. The last
        ' non-matching supported device wins.
        For i As Integer = 0 To iCount - 1
            Dim name As String = ""
            Dim padType As Integer = 0
            m_pad.DeviceGetInfo(name, padType, i)

            ' Device types not listed in either case are skipped and never chosen.
            Select Case padType
                Case 21, 22, 23
                    If (Me.m_padType = ST_PAD_TYPE.ST_DELTA) Then
                        m_device_index = i
                        Exit Sub
                    Else
                        optionalFound = True
                        optionalFoundType = ST_PAD_TYPE.ST_DELTA
                        m_device_index = i
                    End If
                Case 31, 32, 33   ' 21 = Delta Vi , 31 = Alpha Series
                    If (Me.m_padType = ST_PAD_TYPE.ST_ALPHA) Then
                        m_device_index = i
                        Exit Sub
                    Else
                        optionalFound = True
                        optionalFoundType = ST_PAD_TYPE.ST_ALPHA
                        m_device_index = i
                    End If
            End Select

        Next

        ' Reached only when no device matched the requested type; the fallback type is adopted so
        ' later code uses the right registry key and behaviour.
        If optionalFound Then
            m_padType = optionalFoundType
            Exit Sub
        End If
        Throw New Pad_Exception("Keines kompatibel Signotec Gerät gefunden")

    End Sub


    Public Sub New(ByVal ini As String, ByVal stPadType As ST_PAD_TYPE)

        m_ini = ini
        m_formatter = New Image_Formatter(m_ini)

        m_pad.ControlAppName = "SelvoTra für Signotec Alpha & Delta"
        m_padType = stPadType
        Dim inicfgGroupName As String
        ' The pad type also selects the ini section (ST_ALPHA or ST_DELTA) read below; any other
        ' type fails here, before the monitor is created.
        Select Case m_padType
            Case ST_PAD_TYPE.ST_ALPHA
                inicfgGroupName = "ST_ALPHA"
            Case ST_PAD_TYPE.ST_DELTA
                inicfgGroupName = "ST_DELTA"
            Case Else
                Throw New Pad_Exception("Ungültiger Padtyp")
        End Select

        ' The monitor gets the same pad object and a flag telling it whether this is a Delta pad.
        m_monitor = New ST_Pad_Monitor(m_pad, Me.m_padType = ST_PAD_TYPE.ST_DELTA)
        Dim cfg As New IniFile(ini)

        m_ip_cfg_from_update_server = cfg.GetBoolean(inicfgGroupName, "GET_IP_CFG_FROM_UPD", False)
        m_pen_width = cfg.GetInteger(inicfgGroupName, "PEN_WIDTH", 0)

    End Sub

    ''' <summary>
    ''' Releases the monitor first, then the pad; errors from either are swallowed so both steps
    ''' always run. Calling it again does nothing because disposedValue is set at the end.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If (m_monitor IsNot Nothing) Then
                Try
                    m_monitor.releaseTab()
                    m_monitor.Dispose()
                Catch ex As Exception

                End Try
                m_monitor = Nothing
            End If

            If (Me.m_pad IsNot Nothing) Then
                Try
                    m_pad.Dispose()
                Catch ex As Exception

                End Try
                m_pad = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(disposing As Boolean).

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Ends a running signature and deletes any earlier output file. If no signature is running,
    ''' the Exit Sub still passes through Finally, so the monitor is hidden and the device closed in
    ''' every case.
    ''' </summary>
    Public Sub cancel() Implements ITCSign.cancel
        Try

            If Not Me.m_pad.SignatureState Then
                Exit Sub
            End If

            ' Cancel on the pad before deleting the file, so no signature is left open on the
            ' device.
            m_pad.SignatureCancel()
            removeTheFile()

        Finally
            ' close_monitor already swallows its own errors; this extra guard keeps cancel from
            ' throwing out of Finally.
            Try
                close_monitor()
            Catch ex As Exception

            End Try

        End Try
    End Sub

    Public Property documentName() As String Implements SelvoTra_Interfaces.ITCSign.documentName
        Get
            Return m_doc_name
        End Get
        Set(value As String)
            m_doc_name = value
        End Set
    End Property

    Public Property filePath() As String Implements SelvoTra_Interfaces.ITCSign.filePath
        Get
            Return m_file
        End Get
        Set(value As String)
            m_file = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the pad for a new attempt within the same signature; does nothing when no signature
    ''' is running.
    ''' </summary>
    Public Sub newSignature() Implements SelvoTra_Interfaces.ITCSign.newSignature
        Try
            If Not Me.m_pad.SignatureState Then
                Exit Sub
            End If

            m_pad.SignatureRetry()

        Catch ex As Exception

            ' On failure the device is closed so it is not left open, then the original exception
            ' is rethrown.
            Try
                m_pad.DeviceClose(m_device_index)
            Catch closeEx As Exception

            End Try
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Confirms the signature, renders it and hands it to the formatter; the Finally always closes
    ''' the device and hides the monitor, even if saving fails.
    ''' </summary>
    Public Sub saveSignature() Implements SelvoTra_Interfaces.ITCSign.saveSignature
        Try

            m_pad.SignatureConfirm()

            ' Rendered at 600 dpi with the enforced size of 3*m_cx by 3*m_cy in black; the bitmap
            ' is disposed after the formatter has written it.
            Using sigImage As Bitmap = m_pad.SignatureSaveAsStreamEx(600, 3 * m_cx, 3 * m_cy, m_pen_width, Color.FromArgb(0, 0, 0), SignatureImageFlag.STSIG_IMAGEFLAG_ENFORCE_SIZE)

                m_formatter.save(sigImage, m_file, Me.m_doc_name, Me.m_cx, Me.m_cy, Me.horizontalSignatureAlign, Me.verticalSignatureAlign)
            End Using

        Finally
            close_monitor()
        End Try
    End Sub

    ''' <summary>
    ''' Draws the picture at (x, y) and registers a touch hotspot of the same size there; returns
    ''' the hotspot id for OnPadHotspot.
    ''' </summary>
    Private Function DrawToolbarButton(picture As Bitmap, x As Integer, y As Integer) As Integer
        m_pad.DisplaySetImage(x, y, picture)
        Return m_pad.SensorAddHotSpot(x, y, picture.Width, picture.Height)
    End Function

    ''' <summary>
    ''' Builds the scroll-mode toolbar in the overlay buffer so it stays fixed while the PDF scrolls
    ''' beneath it.
    ''' </summary>
    Private Sub DrawScrollToolbar()
        ' The overlay rectangle covers the full width and the bottom TOOLBAR_HEIGHT (80) rows of
        ' the display.
        m_pad.DisplaySetOverlayRect(0, m_pad.DisplayHeight - Me.TOOLBAR_HEIGHT, m_pad.DisplayWidth, Me.TOOLBAR_HEIGHT)
        m_pad.DisplaySetTarget(signotec.STPadLibNet.DisplayTarget.OverlayBuffer)
        ' White background with a light red 3-pixel border, drawn into a bitmap and then copied to
        ' the toolbar area.
        Using bmp As Bitmap = New Bitmap(m_pad.DisplayWidth, Me.TOOLBAR_HEIGHT)
            Using gr As Graphics = Graphics.FromImage(bmp), border As New Pen(Color.FromArgb(255, 200, 200), 3)
                gr.FillRectangle(Brushes.White, 0, 0, bmp.Width, bmp.Height)
                gr.DrawRectangle(border, 0, 0, bmp.Width, bmp.Height)
            End Using

            m_pad.DisplaySetImage(0, m_pad.DisplayHeight - Me.TOOLBAR_HEIGHT, bmp)
        End Using


        Dim green As Bitmap = My.Resources.OK_RGB
        ' The OK button sits 7 pixels above the bottom edge and 35 pixels from the left.
        Dim y As Integer = m_pad.DisplayHeight - green.Height - 7
        Dim x As Integer = 35

        m_okId = DrawToolbarButton(green, x, y)
        ' Text starts 35 pixels to the right of the button: with a 100-pixel-wide button, x = 35 +
        ' 100 + 35 = 170.
        x = x + green.Width + x

        Dim toolbarFont As New Font("Arial", 30, FontStyle.Bold)
        m_pad.DisplaySetFont(toolbarFont)
        m_pad.DisplaySetFontColor(Color.Blue)
        ' The text box runs from the top of the button to the bottom of the display.
        m_pad.DisplaySetTextInRect(x, y, m_pad.DisplayWidth - x, green.Height + 7, signotec.STPadLibNet.TextAlignment.Left, Me.SCROLL_GUIDE)
        green.Dispose()
    End Sub

    ''' <summary>
    ''' Runs when the OK hotspot is pressed in scroll mode: drops scrolling and hotspots, redraws
    ''' the PDF without the toolbar and starts the signature. Any failure cancels and shows the
    ''' error.
    ''' </summary>
    Private Sub switchToSignature()
        Try
            ' Pen scrolling must be off, or signature strokes would scroll the page instead of
            ' being recorded.
            m_pad.SensorSetPenScrollingEnabled(False)
            m_cancelId = -1
            m_okId = -1
            m_pad.SensorClearHotSpots()
            m_pad.DisplayErase()
            ' The PDF goes into the background buffer and is then copied to the foreground, so
            ' what is visible and what the signature is drawn over are the same.
            m_pad.DisplaySetTarget(signotec.STPadLibNet.DisplayTarget.BackgroundBuffer)
            DisplayPDF()
            m_pad.DisplaySetTarget(signotec.STPadLibNet.DisplayTarget.ForegroundBuffer)
            m_pad.DisplaySetImageFromStore(signotec.STPadLibNet.DisplayTarget.BackgroundBuffer)
            ' Example: a page 1200 pixels high on a 480-pixel display gives scroll position 720,
            ' so the bottom of the page, where the signature usually goes, is visible.
            Dim height As Integer = CInt(m_pad.PDFGetHeight(m_bk_page, signotec.STPadLibNet.MeasurementUnit.Pixels))
            If (height > m_pad.DisplayHeight) Then
                m_pad.SensorSetScrollArea(0, 0, 0, height)
                m_pad.DisplaySetScrollPos(0, height - m_pad.DisplayHeight)
            End If
            m_pad.SignatureStart()


        Catch ex As Exception
            cancel()
            MsgBox(ex.ToString(), MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Routes hotspot presses by the ids stored when the toolbar was drawn; other ids are ignored.
    ''' </summary>
    Private Sub OnPadHotspot(sender As Object, args As SensorHotSpotPressedEventArgs) Handles m_pad.SensorHotSpotPressed
        Select Case args.hotSpotId
            Case m_cancelId
                cancel()
            Case m_okId
                switchToSignature()
        End Select
    End Sub

    ''' <summary>
    ''' Loads the background PDF, selects an area of m_bk_width by m_bk_height millimetres from the
    ''' top left of page m_bk_page, and draws it at the display origin at scale 1.0.
    ''' </summary>
    Private Sub DisplayPDF()
        m_pad.PDFLoad(m_bk_file, Nothing)
        m_pad.PDFSelectRect(m_bk_page, 0, 0, m_bk_width, m_bk_height, signotec.STPadLibNet.MeasurementUnit.Millimeters)
        m_pad.DisplaySetPDF(0, 0, m_bk_page, 1.0, signotec.STPadLibNet.PdfFlag.ST_PDF_DEFAULT)
    End Sub

    ''' <summary>
    ''' Order matters: the connection string must be set before the device is counted and opened,
    ''' and the device must be open before any drawing. On any failure it cancels and rethrows; on
    ''' success it returns True.
    ''' </summary>
    Public Function show() As Boolean Implements SelvoTra_Interfaces.ITCSign.show
        Dim lic As New SelvoTra_Impl.SelvoTra_Lic(m_ini)

        Try
            ' Deletes any earlier output file so that a leftover one cannot be taken for the new
            ' signature.
            removeTheFile()
            m_cancelId = -1
            m_okId = -1
            ' Chooses HID or IP connection from the registry or the update server before the pad
            ' library looks for devices.
            check_connect_cfg()

            If m_pad.DeviceGetCount() <= 0 Then
                Throw New Pad_Exception("Keines Signuerungspad gefunden")
            End If

            getDeviceIndex()

            m_pad.DeviceOpen(m_device_index)
            m_monitor.device_index = m_device_index

            ' The working directory is set to the folder of this assembly, as given by getDllDir.
            Directory.SetCurrentDirectory(getDllDir())

            Dim cancelHandling As Boolean = False
            If m_bk_file IsNot Nothing Then
                Select Case m_bk_type
                    Case BK_FILE_TYPES.PDF
                        DisplayPDF()
                        ' Scrolling is used only when it is enabled and the page is taller than
                        ' the display; otherwise the signature starts at once.
                        If (Me.m_scrollEnabled) Then
                            Dim height As Integer = CInt(m_pad.PDFGetHeight(m_bk_page, signotec.STPadLibNet.MeasurementUnit.Pixels))
                            If (height > m_pad.DisplayHeight) Then
                                m_pad.SensorSetScrollArea(0, 0, 0, height)
                                m_pad.SensorSetPenScrollingEnabled(True)
                                DrawScrollToolbar()
                                cancelHandling = True
                            End If
                        End If
                    Case BK_FILE_TYPES.IMAGE
                        m_pad.DisplaySetImageFromFile(0, 0, m_bk_file)
                    Case Else

                End Select
            End If

            ' In scroll mode the signature is started later, by switchToSignature after OK is
            ' pressed.
            If Not cancelHandling Then
                m_pad.SignatureStart()
            End If

            show_monitor()
            Return True
        Catch
            ' cancel also closes the device and hides the monitor, so a failed show leaves the pad
            ' closed.
            cancel()
            Throw
        End Try
    End Function

    Public Property signatureHeight() As Integer Implements SelvoTra_Interfaces.ITCSign.signatureHeight
        Get
            Return m_cy
        End Get
        Set(value As Integer)
            m_cy = value
        End Set
    End Property

    Public Property signatureWidth() As Integer Implements SelvoTra_Interfaces.ITCSign.signatureWidth
        Get
            Return m_cx
        End Get
        Set(value As Integer)
            m_cx = value
        End Set
    End Property

    Public Property windowTitle() As String Implements SelvoTra_Interfaces.ITCSign.windowTitle
        Get
            Return m_window_title
        End Get
        Set(value As String)
            m_window_title = value
            ' The title is forwarded to the monitor form right away.
            m_monitor.set_title(value)
        End Set
    End Property

    ''' <summary>
    ''' All errors are ignored, so a missing or locked file does not stop cancel or show.
    ''' </summary>
    Private Sub removeTheFile()
        On Error Resume Next

        If Not String.IsNullOrEmpty(m_file) Then
            Kill(m_file)
        End If

    End Sub

    ''' <summary>
    ''' Each step has its own guard so the device is closed even if hiding the form fails.
    ''' </summary>
    Private Sub close_monitor()
        Try
            m_monitor.hide_form()
        Catch ex As Exception

        End Try

        Try
            m_pad.DeviceClose(m_device_index)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub show_monitor()
        m_monitor.show_form()
    End Sub


    ''' <summary>
    ''' Converts the assembly's CodeBase URI to a local folder path, unescaping characters such as
    ''' %20 in the path.
    ''' </summary>
    Private Function getDllDir() As String

        Dim codeBase As String = Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim builder As New UriBuilder(codeBase)

        Return Path.GetDirectoryName(Uri.UnescapeDataString(builder.Path))

    End Function

    Public Property backgroudHeightMM() As Integer Implements SelvoTra_Interfaces.IBacground_Properties.backgroudHeightMM
        Get
            Return m_bk_height
        End Get
        Set(value As Integer)
            ' Accepted range is 0 to 290 mm; width below allows 0 to 200 mm.
            If (value < 0) Or (value > 290) Then
                Throw New ArgumentException
            End If
            m_bk_height = value
        End Set
    End Property

    Public Property backgroudWidthMM() As Integer Implements SelvoTra_Interfaces.IBacground_Properties.backgroudWidthMM
        Get
            Return m_bk_width
        End Get
        Set(value As Integer)
            If (value < 0) Or (value > 200) Then
                Throw New ArgumentException
            End If
            m_bk_width = value
        End Set
    End Property

    Public Property file() As String Implements SelvoTra_Interfaces.IBacground_Properties.file
        Get
            Return m_bk_file
        End Get
        Set(value As String)
            ' Checked in turn: Nothing gives ArgumentNullException, empty or whitespace gives
            ' ArgumentException, and a path that does not exist gives FileNotFoundException. The
            ' value is stored only if all checks pass.
            If value Is Nothing Then Throw New ArgumentNullException
            If "" = value Then Throw New ArgumentException

            If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException

            If Not IO.File.Exists(value) Then Throw New FileNotFoundException(value)

            m_bk_file = value
        End Set
    End Property
    Public Property fileType() As SelvoTra_Interfaces.BK_FILE_TYPES Implements SelvoTra_Interfaces.IBacground_Properties.fileType
        Get
            Return Me.m_bk_type
        End Get
        Set(value As SelvoTra_Interfaces.BK_FILE_TYPES)
            Select Case value
                Case SelvoTra_Interfaces.BK_FILE_TYPES.IMAGE, SelvoTra_Interfaces.BK_FILE_TYPES.PDF
                    m_bk_type = value
                Case Else
                    Throw New ArgumentException
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Page of the PDF-file (fileType = SelvoTra_Interfaces.BK_FILE_TYPES.PDF) which will be used.
    ''' This value is ignored if the file is a image file
    ''' </summary>
    ''' <value>page of a pdf file</value>
    ''' <exception cref="ArgumentException">If value is less than 0</exception>
    Public Property backgroudFilePageToUse() As Integer Implements SelvoTra_Interfaces.IBacground_Properties.backgroudFilePageToUse
        Get
            Return Me.m_bk_page
        End Get
        Set(value As Integer)
            ' Only negative values are rejected; the page number is passed unchanged to the PDF
            ' calls.
            If (value < 0) Then
                Throw New ArgumentException
            End If
            Me.m_bk_page = value
        End Set
    End Property

    ''' <summary>
    ''' The pad itself implements the background properties, so it returns itself.
    ''' </summary>
    Public ReadOnly Property backgroud() As SelvoTra_Interfaces.IBacground_Properties Implements SelvoTra_Interfaces.IPad_With_Background.backgroud
        Get
            Return Me
        End Get
    End Property

    Public Property horizontalSignatureAlign() As HorizontalSignatureAlign Implements ITCSignWithAlign.horizontalSignatureAlign
        Get
            Return Me.m_horizontalAlign
        End Get
        Set(value As HorizontalSignatureAlign)
            Me.m_horizontalAlign = value
        End Set
    End Property

    Public Property verticalSignatureAlign() As VerticalSignatureAlign Implements ITCSignWithAlign.verticalSignatureAlign
        Get
            Return Me.m_verticalAlign
        End Get
        Set(value As VerticalSignatureAlign)
            Me.m_verticalAlign = value
        End Set
    End Property

    Public Property scrollEnabled() As Boolean Implements IScrollablePad.scrollEnabled
        Get
            Return Me.m_scrollEnabled
        End Get
        Set(value As Boolean)
            ' Enabling is refused for any type other than ST_DELTA; disabling is always allowed.
            If (value And (m_padType <> ST_PAD_TYPE.ST_DELTA)) Then
                Throw New InvalidOperationException("Scrollen ist nur mit ST_DELTA Geräte verfügbar")
            End If
            Me.m_scrollEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Lets the user edit the pad IP and port in a dialog; the values are saved to the registry
    ''' only on OK, and an empty IP there means HID.
    ''' </summary>
    Public Sub configure() Implements IConfigurable.configure
        If m_ip_cfg_from_update_server Then
            MsgBox("Das IKOL-eAKTE Modul Unterschrift konfiguriert sich vom Update-Server", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        Dim cfg_dlg As New ST_Alpha_Config_Dlg()

        'Read ip-cfg from registery
        Dim ip As String = ""
        Dim port As UInteger = 0
        read_ip_cfg(ip, port)

        'And set the values
        cfg_dlg.set_ip_cfg(ip, port)

        'Now show dialog
        If (cfg_dlg.ShowDialog() = DialogResult.OK) Then
            'Get values (can be changed)
            'And saving them
            write_ip_cfg(cfg_dlg.ip, cfg_dlg.port)
        End If
        cfg_dlg.Dispose()


    End Sub

    ''' <summary>
    ''' Fills ip and port from the update server or from the registry. Defaults are an empty IP and
    ''' port 1002, which check_connect_cfg treats as HID.
    ''' </summary>
    Private Sub read_ip_cfg(ByRef ip As String, ByRef port As UInteger)
        If m_ip_cfg_from_update_server Then
            get_ip_cfg_from_update_server(ip, port)
            Exit Sub
        End If

        ip = ""
        port = 1002

        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Try
            Dim keyPath As String
            If (m_padType = SelvoTra_ST_Alpha.ST_PAD_TYPE.ST_ALPHA) Then
                keyPath = REG_IP_ALPHA_CFG
            Else
                keyPath = REG_IP_DELTA_CFG
            End If

            key = Registry.CurrentUser.OpenSubKey(keyPath, False)

            ' A missing key or empty IP leaves the defaults in place, so the pad is reached over
            ' HID.
            If key Is Nothing Then
                Exit Sub
            End If

            ip = CStr(key.GetValue("IP", ""))

            If String.IsNullOrEmpty(ip) Then
                Exit Sub
            End If

            ' The port is read only when an IP is present; without a stored port it stays 1002.
            port = CUInt(key.GetValue("port", 1002))

        Finally
            Try
                If key IsNot Nothing Then
                    key.Close()
                End If
            Catch
            End Try
        End Try


    End Sub

    ''' <summary>
    ''' Writes to the same per-type key that read_ip_cfg reads; errors are shown to the user and not
    ''' rethrown.
    ''' </summary>
    Private Sub write_ip_cfg(ByVal ip As String, ByVal port As UInteger)

        Dim key As Microsoft.Win32.RegistryKey = Nothing
        Dim keyPath As String
        If (m_padType = SelvoTra_ST_Alpha.ST_PAD_TYPE.ST_ALPHA) Then
            keyPath = REG_IP_ALPHA_CFG
        Else
            keyPath = REG_IP_DELTA_CFG
        End If

        Try
            'Wenn ip leer ist -> Kein IP-Eintrag in der Registery -> Usb Connection
            If String.IsNullOrEmpty(ip) Then
                ' Passing False means no exception if the key does not exist.
                Registry.CurrentUser.DeleteSubKey(keyPath, False)
                Exit Sub
            End If


            ' CreateSubKey opens the key if it already exists, so old values are overwritten.
            key = Registry.CurrentUser.CreateSubKey(keyPath)
            'Check
            If key Is Nothing Then
                MsgBox("Konnte den Registruerungsschlüßel '" & keyPath & "' nicht erstellen oder öffnen.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            key.SetValue("IP", ip)
            key.SetValue("port", port)

        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            Try
                If key IsNot Nothing Then
                    key.Close()
                End If
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Builds the library connection string: "HID;" when no IP is known, otherwise the trimmed IP
    ''' followed by ":" and the port and ";", for example ending ":1002;".
    ''' </summary>
    Private Sub check_connect_cfg()

        Dim ip As String = ""
        Dim port As UInteger = 0
        read_ip_cfg(ip, port)
        Dim connectString As String

        If String.IsNullOrEmpty(ip) Then
            connectString = "HID;"
        Else
            connectString = "IP=" + ip.Trim() + ":" + CStr(port) + ";"
        End If

        ' A result below 1 only produces a warning; show() goes on and then looks for devices.
        If (m_pad.DeviceSetComPort(connectString) < 1) Then
            MsgBox("Fehler beim Einrichten von den Tab-Verbindungseinstellungen", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Deletes a file if it exists and ignores any error; empty paths are skipped.
    ''' </summary>
    Private Sub delete_file(fileToDelete As String)
        Try
            If String.IsNullOrEmpty(fileToDelete) Then
                Exit Sub
            End If

            If IO.File.Exists(fileToDelete) Then
                IO.File.Delete(fileToDelete)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' In a remote desktop session CLIENTNAME gives the name of the user's own computer, so each
    ''' client finds its own pad entry; otherwise the local machine name is used.
    ''' </summary>
    Private Function get_client_name() As String
        If (System.Windows.Forms.SystemInformation.TerminalServerSession) Then
            Return System.Environment.GetEnvironmentVariable("CLIENTNAME")
        End If
        Return Environment.MachineName
    End Function

    ''' <summary>
    ''' Liest die Pad-Ip-Adresse+ Port, welche in einem XML-Dokument spezifiziert wurde.
    ''' Dieses Dokument wird vom Update-Server runtergeladen.
    ''' </summary>
    ''' <param name="ip">Die Ip-Adresse</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function get_ip_cfg_from_update_server(ByRef ip As String, ByRef port As UInteger) As Boolean

        ' ip and port are set to the defaults first, so any early return leaves a HID setting.
        ip = ""
        port = 1002

        'we will delete the files later
        Dim xsdFilePath As String = ""
        Dim xmlFilePath As String = ""

        ' Both files go to the temp folder under fixed names and are deleted in Finally whether or
        ' not the lookup succeeded.
        Try
            Dim fc As ilicmgrLib.IFile_Client = SelvoTra_Impl.SelvoTra_Lic.getFileClient(m_ini)
            With fc
                Dim tempDir As String = Path.GetTempPath

                'Download .xsd and .xml file
                xsdFilePath = Path.Combine(tempDir, XSD_NAME)
                .download_file("selvotra", XSD_NAME, xsdFilePath)

                xmlFilePath = Path.Combine(tempDir, IP_XML_NAME)
                .download_file("selvotra", IP_XML_NAME, xmlFilePath)

            End With

            'Read xsd, xml + verify theme
            Dim xsd As XmlSchema
            ' DTD processing is prohibited for both the schema and the document; the XML must
            ' validate against the downloaded schema, and a validation error lands in the general
            ' catch below.
            Using xsdReader As New XmlTextReader(xsdFilePath)
                xsdReader.DtdProcessing = DtdProcessing.Prohibit
                xsd = XmlSchema.Read(xsdReader, Nothing)
            End Using
            Dim xmlSettings As XmlReaderSettings = New XmlReaderSettings()
            xmlSettings.DtdProcessing = DtdProcessing.Prohibit
            xmlSettings.Schemas.Add(xsd)
            xmlSettings.ValidationType = ValidationType.Schema
            Dim xmlDoc As XmlDocument = New XmlDocument()
            Using reader As XmlReader = XmlReader.Create(xmlFilePath, xmlSettings)
                xmlDoc.Load(reader)
            End Using

            'Read ip
            Dim cName As String = get_client_name()
            ' Without a client name no entry can match, so the lookup stops with a message.
            If String.IsNullOrEmpty(cName) Then
                MsgBox("Konnte den Client- oder Computer-Name nicht ermitteln", MsgBoxStyle.Exclamation)
                Return False
            End If

            ' Both names are lowercased so the match ignores case.
            cName = cName.ToLower()

            ' The first child element whose client attribute matches wins; tab_port is optional
            ' and keeps 1002 when empty, while tab_ip is taken as given.
            For Each elem As Xml.XmlElement In xmlDoc.DocumentElement.ChildNodes
                Dim client_attrib As String = elem.GetAttribute("client").ToLower
                If client_attrib = cName Then
                    Dim port_attrib As String = elem.GetAttribute("tab_port")
                    If Not String.IsNullOrEmpty(port_attrib) Then
                        port = CUInt(port_attrib)
                    End If
                    ip = elem.GetAttribute("tab_ip")
                    Return True
                End If
            Next


        Catch ex As Runtime.InteropServices.COMException
            MsgBox("Konnte die erforderliche Dateien vom Update-Server nicht herunterladen", MsgBoxStyle.Exclamation)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation)
        Finally
            delete_file(xsdFilePath)
            delete_file(xmlFilePath)
        End Try

        ' Reached when no entry matches or an error was caught; ip stays empty, so the pad is
        ' reached over HID.
        Return False
    End Function

End Class
End Namespace
