''' <summary>
''' Tests the Topaz module from the factory, driven late-bound through Object. saveSignature turns
''' the pad's temporary image, filePath &amp; ".tmp.tif", into filePath at signatureWidth x
''' signatureHeight. Setting a new filePath, cancel and Dispose each delete both of those files.
''' </summary>
Public Class Topaz_Tests
    <Test> Public Sub save_formats_the_pads_file_into_the_file()
        Dim sig As Object = load_pad(make_ini("TOPAZ"))
        Dim file As String = temp_file(".tif")
        sig.filePath = file
        sig.signatureWidth = 200
        sig.signatureHeight = 80
        ' Behind the licence check: the pad writes the temporary file, as show has it do.
        Dim pad As New SIGNCAPLib.PadTopaz()
        SIGNCAPLib.PadTopaz.PenInput.Add({New Point(5, 5), New Point(300, 100)})
        pad.SetPenWidth(3)
        pad.Capture()
        ' The name must be filePath & ".tmp.tif", the file that saveSignature reads.
        pad.SaveSignature(file & ".tmp.tif", 1)

        sig.saveSignature()
        Using bmp As New Bitmap(file)
            ' The stroke reaches (300,100), yet the image has the configured size of 200 x 80.
            Assert.That(bmp.Size, [Is].EqualTo(New Size(200, 80)))
        End Using
        ' The first save leaves no temporary file, so a second save fails.
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() sig.saveSignature())
        Assert.That(ex.Message, [Is].EqualTo("Die Unterschrift-Datei ist nich vorhanden"))
    End Sub

    <Test> Public Sub path_change_cancel_and_dispose_delete_both_files()
        Dim sig As Object = load_pad(make_ini("TOPAZ"))
        Dim files As String() = {temp_file(".tif"), temp_file(".tif")}
        Dim make As Action(Of String) = Sub(f)
                                            IO.File.WriteAllText(f, "")
                                            IO.File.WriteAllText(f & ".tmp.tif", "")
                                        End Sub
        sig.filePath = files(0)
        make(files(0))
        make(files(1))
        sig.filePath = files(1)
        ' Setting the path to files(1) removed both files of the old path and also the ones
        ' already present for the new path.
        Assert.That(files.Any(Function(f) IO.File.Exists(f) Or IO.File.Exists(f & ".tmp.tif")), [Is].False)
        make(files(1))
        sig.cancel()
        Assert.That(IO.File.Exists(files(1)) Or IO.File.Exists(files(1) & ".tmp.tif"), [Is].False)
        make(files(1))
        sig.Dispose()
        Assert.That(IO.File.Exists(files(1)) Or IO.File.Exists(files(1) & ".tmp.tif"), [Is].False)
    End Sub
End Class
