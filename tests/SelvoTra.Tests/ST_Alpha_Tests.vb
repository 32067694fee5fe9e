Imports Microsoft.Win32
Imports SelvoTra.ST_Pad
Imports signotec.STPadLibNet

' The signotec Alpha and Delta pads on stand-in pads of a 640 x 480 display. Tests of
' the capture begin behind the licence check of show: show_behind_licence takes show's steps after it.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ST_Alpha_Tests
    ''' <summary>
    ''' The pad type's name, Delta or Alpha, is appended to this prefix to form the registry key
    ''' that holds a stored IP and port.
    ''' </summary>
    Private Const KEY As String = "Software\Belbenor\selvotra\SelvoTra_ST_"
    ''' <summary>
    ''' Kept so that TearDown disposes the last object that load created; a test that loads twice
    ''' disposes the first one itself.
    ''' </summary>
    Private m_sig As SelvoTra_ST_Alpha

    <SetUp> Public Sub SetUp()
        ' Every test starts with an empty device list and no stored connection for either pad
        ' type.
        STPadLib.Devices.Clear()
        Registry.CurrentUser.DeleteSubKeyTree(KEY & "Delta", False)
        Registry.CurrentUser.DeleteSubKeyTree(KEY & "Alpha", False)
    End Sub

    <TearDown> Public Sub TearDown()
        If m_sig IsNot Nothing Then m_sig.Dispose()
        m_sig = Nothing
        ' Calling SetUp again leaves no devices or keys behind for the next test.
        SetUp()
    End Sub

    Private Function load(ByVal pad As String, Optional ByVal extra As String = "") As SelvoTra_ST_Alpha
        m_sig = CType(load_pad(make_ini(pad, extra)), SelvoTra_ST_Alpha)
        Return m_sig
    End Function

    ' The steps of show after its licence line.
    Private Shared Sub show_behind_licence(ByVal sig As SelvoTra_ST_Alpha)
        Dim pad As STPadLib = sig.m_pad
        ' check_connect_cfg runs before the count because it can narrow the device list to the one
        ' device that matches the configured connection.
        invoke(sig, "check_connect_cfg")
        If pad.DeviceGetCount() <= 0 Then Throw New Pad_Exception("Keines Signuerungspad gefunden")
        invoke(sig, "getDeviceIndex")
        pad.DeviceOpen(CInt(field(sig, "m_device_index")))
        Dim scrolling As Boolean = False
        If sig.file IsNot Nothing Then
            invoke(sig, "DisplayPDF")
            ' The page height is read in pixels so it can be compared with DisplayHeight; only a
            ' taller page with scrolling enabled takes the scroll path.
            Dim height As Integer = CInt(pad.PDFGetHeight(sig.backgroudFilePageToUse, MeasurementUnit.Pixels))
            If sig.scrollEnabled AndAlso height > pad.DisplayHeight Then
                pad.SensorSetScrollArea(0, 0, 0, height)
                pad.SensorSetPenScrollingEnabled(True)
                invoke(sig, "DrawScrollToolbar")
                scrolling = True
            End If
        End If
        ' In scroll mode signing is not started here; the toolbar's OK hotspot starts it, as the
        ' first test shows.
        If Not scrolling Then pad.SignatureStart()
        invoke(sig, "show_monitor")
    End Sub

    ''' <summary>
    ''' A minimal one-page PDF in which only the MediaBox height varies, so the caller picks how
    ''' tall the page is.
    ''' </summary>
    Private Shared Function pdf(ByVal height As Integer) As String
        Dim file As String = temp_file(".pdf")
        IO.File.WriteAllText(file, "%PDF-1.4" & vbLf & "1 0 obj <</Type /Catalog /Pages 2 0 R>> endobj" & vbLf &
            "2 0 obj <</Type /Pages /Kids [3 0 R] /Count 1 /MediaBox [0 0 595 " & height & "]>> endobj" & vbLf &
            "3 0 obj <</Type /Page /Parent 2 0 R>> endobj" & vbLf & "trailer <</Size 4 /Root 1 0 R>>" & vbLf & "%%EOF")
        Return file
    End Function

    ''' <summary>
    ''' xy holds x, y pairs, so an odd count runs past the end at xy(i + 1).
    ''' </summary>
    Private Shared Sub stroke(ByVal pad As STPadLib, ParamArray xy() As Integer)
        For i As Integer = 0 To xy.Length - 1 Step 2
            pad.PenPoint(xy(i), xy(i + 1))
        Next
        pad.PenPoint(0, 0, 0)
    End Sub

    Private Shared Function dark(ByVal c As Color) As Boolean
        ' Red and green both below 128 count as ink, whatever the blue channel holds.
        Return c.R < 128 AndAlso c.G < 128
    End Function

    ' Runs act with a UI timer that hands each modal window that opens to answer, or closes it.
    Private Shared Function modal_windows(ByVal act As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of Form)
        Dim seen As New List(Of Form)
        ' A Windows Forms timer ticks only while messages are pumped, which a modal window's own
        ' loop does while act blocks.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' seen keeps a window from being handled twice; the list is
                                   ' copied first because closing windows changes OpenForms.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(w) w.Modal AndAlso w.Visible AndAlso Not seen.Contains(w)).ToList()
                                       seen.Add(f)
                                       ' Only the config dialog goes to answer; every other modal
                                       ' window, such as a message box, is closed, and the
                                       ' returned list lets callers count them.
                                       If answer IsNot Nothing AndAlso TypeOf f Is ST_Alpha_Config_Dlg Then answer(f) Else f.Close()
                                   Next
                               End Sub
            t.Start()
            act()
        End Using
        Return seen
    End Function

    ' A Delta pad, a page taller than the display, scroll mode, OK hotspot, pen, save.
    <Test> Public Sub Capture_ScrollsTallPdf_OkHotspotStartsSigning_SaveWritesFile()
        STPadLib.Devices.Add(New PadDevice("Delta", 21))
        Dim sig As SelvoTra_ST_Alpha = load("st_delta")
        Dim pad As STPadLib = sig.m_pad
        ' A 2000-high page on a 480-pixel display, with scrolling on, takes the scroll path of
        ' show_behind_licence.
        sig.file = pdf(2000)
        sig.scrollEnabled = True
        sig.windowTitle = "Bitte unterschreiben"
        sig.filePath = temp_file(".png")
        sig.signatureWidth = 200 : sig.signatureHeight = 100
        show_behind_licence(sig)
        Assert.That(CType(field(sig, "m_monitor"), Form).Text, [Is].EqualTo("Bitte unterschreiben"))
        Assert.That(pad.SignatureState, [Is].False)
        ' Before signing starts, the toolbar's OK button sits at (80, 440) and shows green.
        Assert.That(pad.DisplayPicture().GetPixel(80, 440).G, [Is].GreaterThan(150), "green OK button")

        ' Pressing the hotspot starts signing and clears the toolbar from the display.
        Assert.That(pad.PressAt(80, 440), [Is].True)
        Assert.That(pad.SignatureState, [Is].True)
        Assert.That(pad.DisplayPicture().GetPixel(80, 440).ToArgb(), [Is].EqualTo(Color.White.ToArgb()), "toolbar gone")
        stroke(pad, 100, 200, 300, 250, 500, 200)
        sig.saveSignature()
        Using img As New Bitmap(sig.filePath)
            Assert.That(img.Size, [Is].EqualTo(New Size(200, 100)))
            Assert.That(Enumerable.Range(0, 100).Any(Function(y) dark(img.GetPixel(100, y))), [Is].True)
        End Using
        ' saveSignature ends signing and closes the device, so the hotspot no longer answers.
        Assert.That(pad.SignatureState, [Is].False)
        Assert.That(pad.PressAt(80, 440), [Is].False, "device closed")
    End Sub

    ' configure stores IP and port under the key of the pad type, shows them again; USB deletes it.
    <Test> Public Sub Configure_StoresIpAndPort_ShowsThemAgain_UsbDeletesKey()
        Dim sig As SelvoTra_ST_Alpha = load("st_delta")
        modal_windows(AddressOf sig.configure, Sub(f)
                                                    Dim dlg As ST_Alpha_Config_Dlg = CType(f, ST_Alpha_Config_Dlg)
                                                    ' The address is typed with spaces around it; the
                                                    ' stored value is expected to be trimmed.
                                                    dlg.m_btn_IP.Checked = True
                                                    dlg.m_ed_ip.Text = " 127.0.0.1 "
                                                    dlg.m_ed_port.Text = "1003"
                                                    dlg.m_btn_OK.PerformClick()
                                                End Sub)
        Using k As RegistryKey = Registry.CurrentUser.OpenSubKey(KEY & "Delta")
            Assert.That(k.GetValue("IP") & ":" & k.GetValue("port"), [Is].EqualTo("127.0.0.1:1003"))
        End Using
        Dim shown As String = ""
        ' The second run reads the stored values back into the dialog, and then choosing HID
        ' removes the key.
        modal_windows(AddressOf sig.configure, Sub(f)
                                                    Dim dlg As ST_Alpha_Config_Dlg = CType(f, ST_Alpha_Config_Dlg)
                                                    shown = dlg.m_btn_IP.Checked & " " & dlg.m_ed_ip.Text & ":" & dlg.m_ed_port.Text
                                                    dlg.m_btn_HID.Checked = True
                                                    dlg.m_btn_OK.PerformClick()
                                                End Sub)
        Assert.That(shown, [Is].EqualTo("True 127.0.0.1:1003"))
        Assert.That(Registry.CurrentUser.OpenSubKey(KEY & "Delta"), [Is].Null, "USB deletes the key")
    End Sub

    ' With GET_IP_CFG_FROM_UPD=1 show connects to the IP that the update server names for
    ' this client.
    <Test> Public Sub UpdateServer_GivesTheConnection()
        Dim folder As String = temp_file("")
        Directory.CreateDirectory(Path.Combine(folder, "selvotra"))
        File.WriteAllText(Path.Combine(folder, "selvotra", "st_ip_clients.xsd"),
            "<xs:schema xmlns:xs='http://www.w3.org/2001/XMLSchema'><xs:element name='clients'><xs:complexType><xs:sequence>" &
            "<xs:element name='pad' maxOccurs='unbounded'><xs:complexType><xs:attribute name='client'/><xs:attribute name='tab_ip'/>" &
            "<xs:attribute name='tab_port' type='xs:unsignedShort'/></xs:complexType></xs:element></xs:sequence></xs:complexType></xs:element></xs:schema>")
        File.WriteAllText(Path.Combine(folder, "selvotra", "st_ip_clients.xml"),
            "<clients><pad client='" & Environment.MachineName.ToUpper() & "' tab_ip='127.0.0.1' tab_port='1003'/></clients>")
        STPadLib.Devices.Add(New PadDevice("USB", 21))
        ' Two devices of the same type; with GET_IP_CFG_FROM_UPD=1 only the one whose connect
        ' string carries the address and port from this machine's XML entry may stay.
        STPadLib.Devices.Add(New PadDevice("LAN", 22, "IP=127.0.0.1:1003;"))
        Dim sig As SelvoTra_ST_Alpha = load("st_delta", "[ST_DELTA]" & vbLf & "GET_IP_CFG_FROM_UPD=1" & vbLf & "[LICENSE_SERVER]" & vbLf & "HOST=" & folder)
        invoke(sig, "check_connect_cfg")
        Dim name As String = "", type As Integer
        Assert.That(sig.m_pad.DeviceGetCount(), [Is].EqualTo(1))
        sig.m_pad.DeviceGetInfo(name, type, 0)
        Assert.That(name, [Is].EqualTo("LAN"))

        ' configure is refused when the connection comes from the update server: one modal message
        ' appears, never the config dialog.
        Dim windows As List(Of Form) = modal_windows(AddressOf sig.configure)
        Assert.That(windows.Count, [Is].EqualTo(1), "refusal message")
        Assert.That(windows(0), [Is].Not.InstanceOf(Of ST_Alpha_Config_Dlg))
    End Sub

    ''' <summary>
    ''' Each case lists the type codes of the attached devices in order, the index that
    ''' getDeviceIndex must pick and the pad type it must set, with -1 meaning it throws; the third
    ''' and fourth cases show a Delta request settling on an Alpha type.
    ''' </summary>
    <TestCase("ST_DELTA", "31,22", 1, "ST_DELTA")>
    <TestCase("ST_ALPHA", "21,99,33", 2, "ST_ALPHA")>
    <TestCase("ST_DELTA", "32,99", 0, "ST_ALPHA")>
    <TestCase("ST_DELTA", "99,32", 1, "ST_ALPHA")>
    <TestCase("ST_ALPHA", "99", 0, "ST_ALPHA")>
    <TestCase("ST_DELTA", "99,11", -1, "")>
    Public Sub DeviceIndex_ByTypeCode(ByVal want As String, ByVal types As String, ByVal index As Integer, ByVal got As String)
        For Each t As String In types.Split(","c)
            ' Devices are added in list order, so the expected index counts from the first code.
            STPadLib.Devices.Add(New PadDevice("Pad " & t, CInt(t)))
        Next
        Dim sig As SelvoTra_ST_Alpha = load(want)
        If index < 0 Then
            Dim ex As Exception = Assert.Throws(Of Pad_Exception)(Sub() invoke(sig, "getDeviceIndex"))
            Assert.That(ex.Message, [Is].EqualTo("Keines kompatibel Signotec Gerät gefunden"))
            Exit Sub
        End If
        invoke(sig, "getDeviceIndex")
        Assert.That(field(sig, "m_device_index"), [Is].EqualTo(index))
        Assert.That(field(sig, "m_padType").ToString(), [Is].EqualTo(got))
    End Sub

    ' The registry key of the pad type decides: none is USB, an IP (trimmed) with its port is IP.
    <TestCase("ST_DELTA", "Delta", "IP=127.0.0.1:1003;")>
    <TestCase("ST_ALPHA", "Delta", "HID;")>
    Public Sub ConnectString_FromRegistryKeyOfPadType(ByVal pad As String, ByVal keyOf As String, ByVal port As String)
        ' The stored key is always the Delta one: for ST_DELTA it selects the device on that
        ' address and port, while for ST_ALPHA it is ignored and the HID device stays.
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KEY & keyOf)
            k.SetValue("IP", " 127.0.0.1 ")
            k.SetValue("port", 1003)
        End Using
        ' The second device differs only in its port, so matching has to compare the port as well
        ' as the address.
        STPadLib.Devices.Add(New PadDevice("here", 21, port))
        STPadLib.Devices.Add(New PadDevice("elsewhere", 21, "IP=127.0.0.1:1004;"))
        Dim sig As SelvoTra_ST_Alpha = load(pad)
        invoke(sig, "check_connect_cfg")
        Dim name As String = "", type As Integer
        Assert.That(sig.m_pad.DeviceGetCount(), [Is].EqualTo(1))
        sig.m_pad.DeviceGetInfo(name, type, 0)
        Assert.That(name, [Is].EqualTo("here"))
    End Sub

    <Test> Public Sub BackgroundRanges_AndScrollOnlyOnDelta()
        Dim sig As SelvoTra_ST_Alpha = load("st_alpha")
        ' Zero and the limits of 200 mm and 290 mm are accepted; 201, 291 and a negative height
        ' throw.
        sig.backgroudWidthMM = 200 : sig.backgroudHeightMM = 290 : sig.backgroudFilePageToUse = 0
        sig.backgroudWidthMM = 0 : sig.backgroudHeightMM = 0
        Assert.Throws(Of ArgumentException)(Sub() sig.backgroudWidthMM = 201)
        Assert.Throws(Of ArgumentException)(Sub() sig.backgroudHeightMM = 291)
        Assert.Throws(Of ArgumentException)(Sub() sig.backgroudHeightMM = -1)
        Assert.Throws(Of ArgumentException)(Sub() sig.backgroudFilePageToUse = -1)
        Assert.Throws(Of ArgumentException)(Sub() sig.fileType = CType(35, SelvoTra.SelvoTra_Interfaces.BK_FILE_TYPES))
        Dim missing As String = temp_file(".pdf")
        ' A missing background file is refused as soon as it is set, with its path in the message.
        Assert.That(Assert.Throws(Of FileNotFoundException)(Sub() sig.backgroud.file = missing).Message, Does.Contain(missing))
        ' Scrolling can be switched on only for the Delta; switching it off on an Alpha is
        ' allowed.
        Assert.Throws(Of InvalidOperationException)(Sub() sig.scrollEnabled = True)
        sig.scrollEnabled = False
        ' The Alpha is disposed here because load replaces m_sig, and TearDown disposes only the
        ' object held last.
        sig.Dispose()
        load("st_delta").scrollEnabled = True
        Assert.That(m_sig.scrollEnabled, [Is].True)
    End Sub

    ' Rendered three times the size with PEN_WIDTH 9, the line is 3 px wide in the cx x cy file.
    <Test> Public Sub SaveSignature_RendersThreeTimesTheSize_FormatsToCxCy()
        STPadLib.Devices.Add(New PadDevice("Delta", 21))
        Dim sig As SelvoTra_ST_Alpha = load("st_delta", "[ST_DELTA]" & vbLf & "PEN_WIDTH=9")
        sig.filePath = temp_file(".bmp")
        sig.signatureWidth = 300 : sig.signatureHeight = 60
        show_behind_licence(sig)
        ' One horizontal stroke at display row 200 from x 100 to 400; column 150 of the 300 x 60
        ' file is where its thickness is counted.
        stroke(sig.m_pad, 100, 200, 400, 200)
        sig.saveSignature()
        Using img As New Bitmap(sig.filePath)
            Assert.That(img.Size, [Is].EqualTo(New Size(300, 60)))
            ' Two to four dark rows allow one row either way around the expected 3.
            Assert.That(Enumerable.Range(0, 60).Count(Function(y) dark(img.GetPixel(150, y))), [Is].InRange(2, 4))
        End Using
    End Sub

    ' OK is taken only with a valid address and port; USB/HID gives "" and port 0.
    <TestCase(True, "  ", "1002", "")>
    <TestCase(True, "127.0.0.1", " ", "")>
    <TestCase(True, "127.0.0.1", "-1", "")>
    <TestCase(True, " 127.0.0.1 ", " 1003 ", "127.0.0.1:1003")>
    <TestCase(False, "127.0.0.1", "1003", ":0")>
    Public Sub ConfigDialog_Validation(ByVal ipMode As Boolean, ByVal ip As String, ByVal port As String, ByVal result As String)
        Using dlg As New ST_Alpha_Config_Dlg()
            dlg.m_btn_IP.Checked = ipMode
            dlg.m_btn_HID.Checked = Not ipMode
            dlg.m_ed_ip.Text = ip
            dlg.m_ed_port.Text = port
            ' The OK handler is called directly on a dialog that is never shown, so any modal
            ' window seen is a refusal message: one for rejected input and none when the input is
            ' accepted.
            Dim boxes As Integer = modal_windows(Sub() invoke(dlg, "m_btn_OK_Click", dlg, EventArgs.Empty)).Count
            Assert.That(boxes, [Is].EqualTo(If(result = "", 1, 0)))
            Assert.That(dlg.DialogResult = DialogResult.OK, [Is].EqualTo(result <> ""))
            ' Accepted input comes back trimmed; in HID mode the typed address and port are
            ' dropped, which leaves an empty address and port 0.
            If result <> "" Then Assert.That(dlg.ip & ":" & dlg.port, [Is].EqualTo(result))
        End Using
    End Sub
End Class
