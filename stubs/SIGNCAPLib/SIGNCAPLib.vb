' Stand-in for the SIGNCAP COM server with its Topaz pad, taking the place of src/SIGNCAPLib where
' there is no COM. The pad is not rebuilt: the signer's pen strokes are handed in through PenInput,
' as the pad's pen would give them, and Capture takes them.
Imports System.Runtime.InteropServices

Namespace Global.SIGNCAPLib
    Public Class PadTopaz
        ''' <summary>
        ''' The strokes the signer writes on the pad, in pad pixels; a capture takes and empties it.
        ''' </summary>
        Public Shared ReadOnly PenInput As New List(Of Point())

        Private m_strokes As New List(Of Point())
        Private m_pen_width As Integer = 1
        Private m_pad_type As Short
        Private m_window_text As String = ""

        Public Sub SetPadType(ByVal nType As Short)
            m_pad_type = nType
        End Sub

        Public Sub SetPenWidth(ByVal nPensize As Integer)
            m_pen_width = nPensize
        End Sub

        Public Sub SetWindowText(ByVal bstrText As String)
            m_window_text = bstrText
        End Sub

        ''' <summary>
        ''' Nothing written ends the capture as the signer's cancel does, with error code -99.
        ''' </summary>
        Public Sub Capture()
            m_strokes = New List(Of Point())(PenInput)
            PenInput.Clear()
            If m_strokes.Count = 0 Then
                Throw New COMException("Erfassung abgebrochen", -99)
            End If
        End Sub

        ''' <summary>
        ''' Writes the captured strokes as a TIFF file, drawn with the pen width that was set.
        ''' </summary>
        Public Sub SaveSignature(ByVal bstrFilename As String, ByVal bDeleteHandle As Integer)
            Dim all As IEnumerable(Of Point) = m_strokes.SelectMany(Function(s) s)
            Using bmp As New Bitmap(all.Max(Function(p) p.X) + 2 * m_pen_width, all.Max(Function(p) p.Y) + 2 * m_pen_width)
                Using gr As Graphics = Graphics.FromImage(bmp), pen As New Pen(Color.Black, m_pen_width)
                    gr.Clear(Color.White)
                    For Each stroke As Point() In m_strokes.Where(Function(s) s.Length > 1)
                        gr.DrawLines(pen, stroke)
                    Next
                End Using
                bmp.Save(bstrFilename, Imaging.ImageFormat.Tiff)
            End Using
            If bDeleteHandle <> 0 Then
                m_strokes.Clear()
            End If
        End Sub
    End Class
End Namespace
