Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports SelvoTra.SelvoTra_Interfaces

''' <summary>
''' Writes a captured signature into the output file: an image of cx by cy pixels on white, with the
''' signature scaled to fit, its proportions kept, and placed as the alignments say. The format is
''' the one that the file's extension names; a TIFF file carries the document name.
''' </summary>
<ComVisible(False)>
Friend Class Image_Formatter
    Private Const TAG_DOCUMENT_NAME As Integer = &H10D
    Private Const TAG_TYPE_ASCII As Short = 2

    Public Sub New(ByVal ini As String)
    End Sub

    Public Sub save(ByVal image As Bitmap, ByVal file As String, ByVal docName As String, ByVal cx As Integer, ByVal cy As Integer, ByVal hAlign As HorizontalSignatureAlign, ByVal vAlign As VerticalSignatureAlign)
        Using bmp As New Bitmap(cx, cy)
            Using gr As Graphics = Graphics.FromImage(bmp)
                gr.Clear(Color.White)
                gr.InterpolationMode = InterpolationMode.HighQualityBicubic
                Dim scale As Double = Math.Min(cx / image.Width, cy / image.Height)
                Dim w As Integer = CInt(image.Width * scale)
                Dim h As Integer = CInt(image.Height * scale)
                ' Left/Top, Center and Right/Bottom are 0, 1 and 2: the free room is split by half.
                gr.DrawImage(image, (cx - w) * CInt(hAlign) \ 2, (cy - h) * CInt(vAlign) \ 2, w, h)
            End Using

            Dim codec As ImageCodecInfo = Nothing
            Dim ext As String = "*" & Path.GetExtension(file).ToUpper()
            For Each enc As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
                If enc.FilenameExtension.ToUpper().Split(";"c).Contains(ext) Then
                    codec = enc
                End If
            Next
            If codec Is Nothing Then
                bmp.Save(file)
                Exit Sub
            End If
            If codec.FormatID = ImageFormat.Tiff.Guid AndAlso Not String.IsNullOrEmpty(docName) Then
                Dim item As PropertyItem = CType(FormatterServices.GetUninitializedObject(GetType(PropertyItem)), PropertyItem)
                item.Id = TAG_DOCUMENT_NAME
                item.Type = TAG_TYPE_ASCII
                item.Value = Text.Encoding.ASCII.GetBytes(docName & ChrW(0))
                item.Len = item.Value.Length
                Try
                    bmp.SetPropertyItem(item)
                Catch ex As NotSupportedException
                    ' libgdiplus (Mono) keeps no property items, so the file goes without the name.
                End Try
            End If
            bmp.Save(file, codec, Nothing)
        End Using
    End Sub
End Class
