Imports SelvoTra.SelvoTra_Impl

''' <summary>
''' Drives a signature object loaded from an INI for the WACOM_STU540 entry through its forms with
''' mouse events raised in code, then checks the mirrored monitor picture, the saved file and when
''' that file is removed.
''' </summary>
Public Class Default_Pad_Tests
    ''' <summary>
    ''' Behind the licence check: the steps that show takes after it.
    ''' </summary>
    Private Function start(ByVal ini As String, ByVal file As String) As Object
        ' The file is filled with "old" before anything is shown, so a later File.Exists check
        ' tells whether the signature object deleted it; erase_signature runs before the monitor
        ' and the form are shown.
        Dim sig As Object = load_pad(ini)
        sig.filePath = file
        IO.File.WriteAllText(file, "old")
        CType(field(sig, "m_form"), ISelvoTra_Form).erase_signature()
        CType(field(sig, "m_monitor"), SelvoTra.Monitor_Form).showMonitor()
        CType(field(sig, "m_form"), Form).Show()
        Return sig
    End Function

    Private Sub write(ByVal form As Form, ByVal y As Integer)
        ' Calls the form's protected mouse handlers directly: press at x 10, a move every 20
        ' pixels, release 10 pixels short of the right edge, all on row y, which makes one
        ' horizontal stroke.
        invoke(form, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, y, 0))
        For x As Integer = 20 To form.ClientSize.Width - 10 Step 20
            invoke(form, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
        Next
        invoke(form, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, form.ClientSize.Width - 10, y, 0))
    End Sub

    Private Function dark(ByVal bmp As Bitmap, ByVal x As Integer, ByVal y As Integer) As Boolean
        ' A pixel counts as ink when its brightness is below one half.
        Return bmp.GetPixel(x, y).GetBrightness() < 0.5
    End Function

    <Test> Public Sub strokes_are_mirrored_and_saved_at_the_signature_size()
        Dim file As String = temp_file(".png")
        ' Removes the settings stored under the current user's key first, so nothing kept by an
        ' earlier run moves the windows whose overlap is checked below.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Belbenor\selvotra", False)
        Dim sig As Object = start(make_ini("WACOM_STU540"), file)
        Assert.That(CType(field(sig, "m_form"), Form).Bounds.IntersectsWith(CType(field(sig, "m_monitor"), Form).Bounds), [Is].False)
        sig.signatureWidth = 300
        sig.signatureHeight = 100
        Dim form As Form = field(sig, "m_form")
        write(form, 50)
        Dim monitor As Form = field(sig, "m_monitor")
        Dim until As Date = Now.AddSeconds(2)
        ' The monitor's m_bmp is filled only once window messages are handled, so the loop pumps
        ' them for at most two seconds.
        While field(monitor, "m_bmp") Is Nothing AndAlso Now < until
            Application.DoEvents()
        End While
        Assert.That(dark(field(monitor, "m_bmp"), 150, 50), [Is].True)

        sig.saveSignature()
        Assert.That(form.Visible Or monitor.Visible, [Is].False)
        Using bmp As New Bitmap(file)
            Assert.That(bmp.Size, [Is].EqualTo(New Size(300, 100)))
            ' Row 50 of the 300 x 100 file carries the stroke drawn at row 50, while row 20 stays
            ' light.
            Assert.That(dark(bmp, 150, 50) And Not dark(bmp, 150, 20), [Is].True)
        End Using
    End Sub

    <Test> Public Sub new_signature_cancel_and_close_delete_the_file()
        Dim file As String = temp_file(".png")
        Dim sig As Object = start(make_ini("WACOM_STU540"), file)
        Dim form As Form = field(sig, "m_form")
        write(form, 50)
        ' newSignature both removes the existing file and clears the ink, checked here on the
        ' image rendered over white.
        sig.newSignature()
        Assert.That(IO.File.Exists(file), [Is].False)
        Assert.That(dark(CType(form, ISelvoTra_Form).get_sig_image(Brushes.White), 150, 50), [Is].False)

        sig = start(make_ini("WACOM_STU540"), file)
        sig.cancel()
        Assert.That(IO.File.Exists(file), [Is].False)
        Assert.That(CType(field(sig, "m_form"), Form).Visible Or CType(field(sig, "m_monitor"), Form).Visible, [Is].False)

        sig = start(make_ini("WACOM_STU540"), file)
        CType(field(sig, "m_form"), Form).Close()
        Assert.That(IO.File.Exists(file), [Is].False)
        Assert.That(CType(field(sig, "m_form"), Form).Visible Or CType(field(sig, "m_monitor"), Form).Visible, [Is].False)
    End Sub

    <Test> Public Sub pen_width_comes_from_the_ini_and_a_missing_ini_falls_back_to_form2()
        Dim form As Object = field(New Signature(make_ini("WACOM_STU540", "[WACOM_STU540]" & vbLf & "PEN_WIDTH=7")), "m_form")
        Assert.That(form, [Is].InstanceOf(Of SelvoTra.Form1))
        Assert.That(CType(field(form, "m_pen"), Pen).Width, [Is].EqualTo(7))
        Assert.That(field(New Signature(temp_file(".ini")), "m_form").GetType(), [Is].EqualTo(GetType(SelvoTra.Form2)))
    End Sub
End Class
