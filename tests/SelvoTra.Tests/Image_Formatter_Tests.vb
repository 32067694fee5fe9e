Imports SelvoTra.SelvoTra_Interfaces

''' <summary>
''' Saves solid black pictures through Image_Formatter and samples pixels to find where, and in
''' which file format, the signature lands.
''' </summary>
Public Class Image_Formatter_Tests
    Private Function black(ByVal w As Integer, ByVal h As Integer) As Bitmap
        Dim bmp As New Bitmap(w, h)
        Using gr As Graphics = Graphics.FromImage(bmp)
            gr.Clear(Color.Black)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' A 200 x 50 signature in a 100 x 200 box is 100 x 25, a 50 x 200 one in a 200 x 100 box is
    ''' 25 x 100; the free room of 175 is split by the alignment.
    ''' </summary>
    <Test> Public Sub signature_fits_the_box_and_is_placed_by_the_alignment()
        Dim formatter As New SelvoTra.Image_Formatter("")
        Dim file As String = temp_file(".png")
        For Each align As Integer In {0, 1, 2}
            ' For alignment values 0, 1 and 2 the offsets are 0, 87 and 175, since 175 * 1 \ 2
            ' rounds down to 87.
            Dim offset As Integer = 175 * align \ 2
            formatter.save(black(200, 50), file, "Doc", 100, 200, HorizontalSignatureAlign.Left, CType(align, VerticalSignatureAlign))
            Using bmp As New Bitmap(file)
                Assert.That(bmp.Size, [Is].EqualTo(New Size(100, 200)))
                ' offset + 12 lies inside the 25-pixel band; (offset + 100) Mod 200 gives rows
                ' 100, 187 and 75, each outside the band, so they must be white.
                Assert.That(bmp.GetPixel(50, offset + 12).R, [Is].LessThan(50))
                Assert.That(bmp.GetPixel(50, (offset + 100) Mod 200).R, [Is].EqualTo(255))
            End Using
            formatter.save(black(50, 200), file, "Doc", 200, 100, CType(align, HorizontalSignatureAlign), VerticalSignatureAlign.Top)
            Using bmp As New Bitmap(file)
                Assert.That(bmp.GetPixel(offset + 12, 50).R, [Is].LessThan(50))
                Assert.That(bmp.GetPixel((offset + 100) Mod 200, 50).R, [Is].EqualTo(255))
            End Using
        Next
    End Sub

    <Test> Public Sub format_follows_the_extension()
        Dim formatter As New SelvoTra.Image_Formatter("")
        For Each ext As String In {".png", ".tif"}
            Dim file As String = temp_file(ext)
            formatter.save(black(20, 10), file, "Doc", 40, 20, HorizontalSignatureAlign.Center, VerticalSignatureAlign.Center)
            Using img As Image = Image.FromFile(file)
                ' The decoder matched to the file's raw format must list the extension among its
                ' patterns, for example .TIF for the TIFF decoder.
                Assert.That(ImageCodecInfo_of(img).FilenameExtension, [Does].Contain(ext.ToUpper()))
            End Using
        Next
    End Sub

    Private Function ImageCodecInfo_of(ByVal img As Image) As Imaging.ImageCodecInfo
        ' First throws when no installed decoder has the format's GUID, so the test fails instead
        ' of going on with nothing.
        Return Imaging.ImageCodecInfo.GetImageDecoders().First(Function(c) c.FormatID = img.RawFormat.Guid)
    End Function
End Class
