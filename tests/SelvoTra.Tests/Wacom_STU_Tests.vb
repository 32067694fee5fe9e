Imports SelvoTra.SelvoTra_Interfaces
Imports SelvoTra.Wacom_STU
Imports wgssSTU

' The Wacom STU-300/430/530 pads, on stand-in pads of a 9600 x 7200 tablet and a 640 x 480
' screen. Tests begin behind the licence check of show: they call the monitor's start_signing.
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class Wacom_STU_Tests
    Private m_ini As String
    Private m_file As String
    Private m_sig As ITCSign

    <SetUp> Public Sub SetUp()
        m_ini = make_ini("wacom_stu530")
        m_file = temp_file(".png")
        ' Pad.attached is shared across tests, so each test starts with no pad attached;
        ' NoPad_IsAnError depends on this.
        Pad.attached.Clear()
    End Sub

    <TearDown> Public Sub TearDown()
        If m_sig IsNot Nothing Then CType(m_sig, IDisposable).Dispose()
        m_sig = Nothing
        Pad.attached.Clear()
        File.Delete(m_ini)
        File.Delete(m_file)
    End Sub

    ' Loads the pad module with one pad attached and starts signing as show does after the licence line.
    Private Function start(ByRef mon As STU_Monitor) As Pad
        Dim p As New Pad(9600, 7200, 640, 480)
        ' The pad must be attached before load_pad, since loading with none attached throws
        ' STU_Exception.
        Pad.attached.Add(p)
        m_sig = CType(load_pad(m_ini), ITCSign)
        mon = CType(field(m_sig, "m_mon"), STU_Monitor)
        ' Called directly on the monitor read from the private m_mon, which skips show and its
        ' licence check.
        mon.start_signing()
        Return p
    End Function

    Private Shared Sub stroke(ByVal p As Pad, ParamArray xy() As Integer)
        ' Each pair is one pen-down sample; an odd count would index past the end.
        For i As Integer = 0 To xy.Length - 1 Step 2
            p.pen(1, CUShort(xy(i)), CUShort(xy(i + 1)))
        Next
        ' A pen-up sample closes the stroke and adds the (-1,-1) break.
        p.pen(0, 0, 0)
    End Sub

    Private Shared Function points(ByVal mon As STU_Monitor) As List(Of Point)
        Return CType(field(mon, "m_signature"), List(Of Point))
    End Function

    Private Shared Function dark(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim c As Color = bmp.GetPixel(x, y)
        Return c.A > 128 AndAlso c.R < 128
    End Function

    <Test> Public Sub Capture_ShowsStrokesOnPad_AndSaveWritesImage()
        Dim mon As STU_Monitor = Nothing
        Dim p As Pad = start(mon)
        stroke(p, 1000, 1000, 3000, 2000)
        ' On the 640 x 480 screen the stroke runs from (67,67) to (200,133).
        Assert.That(dark(p.screen, 133, 100), [Is].True)
        Assert.That(dark(p.screen, 300, 300), [Is].False)

        m_sig.filePath = m_file
        m_sig.saveSignature()
        Using img As New Bitmap(m_sig.filePath)
            Assert.That(img.Size, [Is].EqualTo(New Size(200, 100)))
            Assert.That(Enumerable.Range(0, 200).Any(Function(x) dark(img, x, 50)), [Is].True)
        End Using
        Assert.That(dark(p.screen, 133, 100), [Is].False, "stop clears the pad")
    End Sub

    <Test> Public Sub PenSamples_KeepOnlyMovesOver11Units_PenUpBreaksStroke()
        Dim mon As STU_Monitor = Nothing
        Dim p As Pad = start(mon)
        ' (111,111) is 11 from (100,100) in each axis and is dropped; (112,100) moves 12 in x and
        ' is kept.
        stroke(p, 100, 100, 111, 111, 112, 100)
        ' A second pen-up adds no second break marker.
        p.pen(0, 0, 0)
        ' (105,100) is kept even though it is only 7 from (112,100), because it is the first
        ' sample after a break.
        stroke(p, 105, 100, 105, 112)
        Assert.That(points(mon), [Is].EqualTo({New Point(100, 100), New Point(112, 100), New Point(-1, -1),
                                              New Point(105, 100), New Point(105, 112), New Point(-1, -1)}))
    End Sub

    <Test> Public Sub SignatureBitmap_CroppedToStrokesPlus25_ClampedToTablet()
        Dim mon As STU_Monitor = Nothing
        Dim p As Pad = start(mon)
        ' At 600 dpi the tablet is 2268 x 1701; the stroke runs from (600,600) to (1200,900).
        stroke(p, 2540, 2540, 5080, 3810)
        Using bmp As Bitmap = CType(mon.get_signature_bitmap(600), Bitmap)
            ' The stroke box is 601 x 301 px inclusive; 25 px on each side gives 651 x 351, with
            ' the start at (25,25).
            Assert.That(bmp.Size, [Is].EqualTo(New Size(651, 351)))
            Assert.That(dark(bmp, 25, 25), [Is].True)
        End Using

        m_sig.newSignature()
        stroke(p, 20, 20, 9590, 7190)
        Using bmp As Bitmap = CType(mon.get_signature_bitmap(600), Bitmap)
            ' The corners less and plus 25 px fall outside the tablet, so the crop is clamped to
            ' the full 2268 x 1701.
            Assert.That(bmp.Size, [Is].EqualTo(New Size(2268, 1701)))
        End Using
    End Sub

    <Test> Public Sub NoPad_IsAnError()
        Dim ex As Exception = Assert.Catch(Sub() m_sig = CType(load_pad(m_ini), ITCSign))
        Assert.That(ex, [Is].TypeOf(Of STU_Exception))
        Assert.That(ex.Message, [Is].EqualTo("Keiner Wacom STU Tablet!"))
    End Sub

    <Test> Public Sub SecondStart_WhileInking_IsRefused_AndKeepsPoints()
        Dim mon As STU_Monitor = Nothing
        Dim p As Pad = start(mon)
        stroke(p, 1000, 1000, 2000, 2000)
        Dim ex As Exception = Assert.Catch(Sub() mon.start_signing())
        Assert.That(ex, [Is].TypeOf(Of STU_Exception))
        Assert.That(ex.Message, [Does].StartWith("Schon im Signierungsmodus!"))
        ' Two kept samples plus the pen-up break make 3, and the refused start left them
        ' untouched.
        Assert.That(points(mon).Count, [Is].EqualTo(3))
    End Sub
End Class
