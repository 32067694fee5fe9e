' Stand-in for the Wacom STU library (wgssSTU): the USB pads, the Tablet connection, ProtocolHelper and
' UsbDevices, written from its callers in Wacom_STU/*.vb. It is built together with the project's own
' declarations in wgssSTU/TabletE_h.vb (IErrorCode, ICapability, IPenData, Scale, the pen delegate).
' The one who tries it attaches pads (Pad.attached), reads a pad's screen picture (Pad.screen) and
' hands in pen samples (Pad.pen).
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.wgssSTU

    Public Interface IUsbDevice
    End Interface

    Public Interface IInformation
    End Interface

    ''' <summary>A stand-in pad: tablet extent, screen size, the picture on its screen.</summary>
    Public Class Pad
        Implements IUsbDevice, IInformation, ICapability

        ''' <summary>The pads attached now; none by default.</summary>
        Public Shared ReadOnly attached As New List(Of Pad)

        Private ReadOnly m_maxX, m_maxY, m_width, m_height As UShort
        Friend m_owner As Tablet
        Friend m_inking As Byte = 0

        ''' <summary>The picture the pad shows now.</summary>
        Public screen As Bitmap

        Public Sub New(ByVal tabletMaxX As UShort, ByVal tabletMaxY As UShort, ByVal screenWidth As UShort, ByVal screenHeight As UShort)
            m_maxX = tabletMaxX : m_maxY = tabletMaxY : m_width = screenWidth : m_height = screenHeight
            clear()
        End Sub

        Friend Sub clear()
            screen = New Bitmap(CInt(m_width), CInt(m_height), PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(screen)
                g.Clear(Color.White)
            End Using
        End Sub

        ''' <summary>A pen sample (sw 0: pen lifted), handed to the Tablet connected, if any.</summary>
        Public Sub pen(ByVal sw As Byte, ByVal x As UShort, ByVal y As UShort)
            If m_owner IsNot Nothing Then m_owner.raisePen(New PenData(sw, x, y))
        End Sub

        Public ReadOnly Property tabletMaxX As UShort Implements ICapability.tabletMaxX
            Get
                Return m_maxX
            End Get
        End Property
        Public ReadOnly Property tabletMaxY As UShort Implements ICapability.tabletMaxY
            Get
                Return m_maxY
            End Get
        End Property
        Public ReadOnly Property screenWidth As UShort Implements ICapability.screenWidth
            Get
                Return m_width
            End Get
        End Property
        Public ReadOnly Property screenHeight As UShort Implements ICapability.screenHeight
            Get
                Return m_height
            End Get
        End Property
    End Class

    Friend Class PenData
        Implements IPenData
        Private ReadOnly m_sw As Byte, m_x, m_y As UShort
        Public Sub New(ByVal sw As Byte, ByVal x As UShort, ByVal y As UShort)
            m_sw = sw : m_x = x : m_y = y
        End Sub
        Public ReadOnly Property sw As Byte Implements IPenData.sw
            Get
                Return m_sw
            End Get
        End Property
        Public ReadOnly Property x As UShort Implements IPenData.x
            Get
                Return m_x
            End Get
        End Property
        Public ReadOnly Property y As UShort Implements IPenData.y
            Get
                Return m_y
            End Get
        End Property
    End Class

    Friend Class ErrorCode
        Implements IErrorCode
        Private ReadOnly m_value As Integer, m_message As String
        Public Sub New(ByVal value As Integer, ByVal message As String)
            m_value = value : m_message = message
        End Sub
        Public ReadOnly Property value As Integer Implements IErrorCode.value
            Get
                Return m_value
            End Get
        End Property
        Public ReadOnly Property message As String Implements IErrorCode.message
            Get
                Return m_message
            End Get
        End Property
    End Class

    ''' <summary>The pads attached when it is created.</summary>
    Public Class UsbDevices
        Private ReadOnly m_list As New List(Of Pad)(Pad.attached)

        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As IUsbDevice
            Get
                Return m_list(index)
            End Get
        End Property
    End Class

    Public Class Tablet
        Public Event onPenData As ITabletEvents2_onPenDataEventHandler

        Private m_pad As Pad

        Friend Sub raisePen(ByVal data As IPenData)
            RaiseEvent onPenData(data)
        End Sub

        Private Function connected() As Pad
            If m_pad Is Nothing Then Throw New COMException("Tablet nicht verbunden")
            Return m_pad
        End Function

        ''' <summary>A pad takes one connection at a time, exclusive or not.</summary>
        Public Function usbConnect(ByVal dev As IUsbDevice, ByVal exclusive As Boolean) As IErrorCode
            Dim p As Pad = TryCast(dev, Pad)
            If m_pad IsNot Nothing Then Return New ErrorCode(2, "Tablet schon verbunden")
            If p Is Nothing OrElse Not Pad.attached.Contains(p) Then Return New ErrorCode(1, "Gerät nicht gefunden")
            If p.m_owner IsNot Nothing Then Return New ErrorCode(3, "Gerät belegt")
            p.m_owner = Me
            m_pad = p
            Return New ErrorCode(0, "")
        End Function

        Public Sub disconnect()
            If m_pad Is Nothing Then Return
            m_pad.m_inking = 0
            m_pad.m_owner = Nothing
            m_pad = Nothing
        End Sub

        Public Function isConnected() As Boolean
            Return m_pad IsNot Nothing
        End Function

        Public Function getCapability() As ICapability
            Return connected()
        End Function

        Public Function getInformation() As IInformation
            Return connected()
        End Function

        Public Sub setInkingMode(ByVal mode As Byte)
            connected().m_inking = mode
        End Sub

        Public Function getInkingMode() As Byte
            Return connected().m_inking
        End Function

        ''' <summary>Clearing with no pad connected does nothing.</summary>
        Public Sub setClearScreen()
            If m_pad IsNot Nothing Then m_pad.clear()
        End Sub

        ''' <summary>
        ''' data: rows of 3-byte pixels (blue, green, red) of the whole screen, as resizeAndFlatten
        ''' gives them; the encoding mode is not used.
        ''' </summary>
        Public Sub writeImage(ByVal encodingMode As Byte, ByVal data As Object)
            Dim p As Pad = connected()
            Dim bytes As Byte() = CType(data, Byte())
            Dim w As Integer = p.screenWidth, h As Integer = p.screenHeight
            If bytes.Length <> w * h * 3 Then Throw New COMException("Bildgröße passt nicht zum Bildschirm")
            Dim bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
            Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, bmp.PixelFormat)
            For row As Integer = 0 To h - 1
                Marshal.Copy(bytes, row * w * 3, bd.Scan0 + row * bd.Stride, w * 3)
            Next
            bmp.UnlockBits(bd)
            p.screen = bmp
        End Sub
    End Class

    Public Class ProtocolHelper
        ''' <summary>
        ''' Draws the part (x, y, width, height) of the PNG onto a white screenWidth x screenHeight
        ''' picture (Stretch: to the whole screen; Fit: as large as fits, aspect kept, centred; Clip:
        ''' unscaled from the top left) and returns its rows of 3-byte pixels. The encoding mode and the
        ''' last two arguments are not used.
        ''' </summary>
        Public Function resizeAndFlatten(ByVal png As Byte(), ByVal x As UInteger, ByVal y As UInteger, ByVal width As UInteger, ByVal height As UInteger,
                                         ByVal screenWidth As UShort, ByVal screenHeight As UShort, ByVal encodingMode As Byte, ByVal scale As Scale,
                                         ByVal arg1 As UInteger, ByVal arg2 As UInteger) As Object
            Dim sw As Integer = screenWidth, sh As Integer = screenHeight
            Dim src As New Rectangle(CInt(x), CInt(y), CInt(width), CInt(height))
            Dim dst As Rectangle
            Select Case scale
                Case Scale.Scale_Stretch
                    dst = New Rectangle(0, 0, sw, sh)
                Case Scale.Scale_Fit
                    Dim f As Double = Math.Min(sw / src.Width, sh / src.Height)
                    Dim dw As Integer = CInt(src.Width * f), dh As Integer = CInt(src.Height * f)
                    dst = New Rectangle((sw - dw) \ 2, (sh - dh) \ 2, dw, dh)
                Case Else
                    dst = New Rectangle(0, 0, src.Width, src.Height)
            End Select

            Dim result(sw * sh * 3 - 1) As Byte
            Using img As New Bitmap(New MemoryStream(png)), bmp As New Bitmap(sw, sh, PixelFormat.Format24bppRgb)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.DrawImage(img, dst, src, GraphicsUnit.Pixel)
                End Using
                Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, sw, sh), ImageLockMode.ReadOnly, bmp.PixelFormat)
                For row As Integer = 0 To sh - 1
                    Marshal.Copy(bd.Scan0 + row * bd.Stride, result, row * sw * 3, sw * 3)
                Next
                bmp.UnlockBits(bd)
            End Using
            Return result
        End Function
    End Class

End Namespace
