' Default ITCSign implementation that captures a signature on an on-screen form and writes it
' through Image_Formatter. The constructor builds the capture form, falling back from Form1 to
' Form2, plus a Monitor_Form sized to match it. show displays both windows; hide_form hides them
' after storing the form position with TC_Form_Profile. saveSignature renders the strokes on
' white, hides the windows and passes the bitmap, path, document name, size and alignment to the
' formatter. cancel, newSignature, show and formClosed delete any file at filePath.
Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Interfaces
Imports SelvoTra.ST_Pad
Imports SelvoTra.SelvoTra_Impl
Namespace SelvoTra_Impl
<ComVisible(False)>
Friend Class Signature
    Implements ITCSign
    Implements ITCSignWithAlign
    Implements IDisposable

    Private ReadOnly m_ini As String
    Private m_doc_name As New String("Unbekannt")
    Private m_file As New String("")
    Private m_cx As Integer
    Private m_cy As Integer
    Private m_form As Form
    Private m_monitor As Monitor_Form
    Private m_formatter As Image_Formatter
    Private m_verticalAlign As VerticalSignatureAlign = VerticalSignatureAlign.Center
    Private m_horizontalAlign As HorizontalSignatureAlign = HorizontalSignatureAlign.Center


    Sub New(ByVal ini As String)
        m_ini = ini
        ' If Form1 fails to construct for any reason, Form2 is used instead. Both must implement
        ' ISelvoTra_Form, or the casts in this class fail.
        Try
            m_form = New Form1(Me, m_ini)
        Catch
            m_form = New Form2(Me)
        End Try
        ' The initial signature size is whatever the chosen form reports.
        With CType(m_form, ISelvoTra_Form)
            m_cx = .width
            m_cy = .height
        End With
        m_formatter = New Image_Formatter(m_ini)

        ' The monitor mirrors the outer Width and Height of the form; the size setters below keep
        ' the two matched.
        m_monitor = New Monitor_Form(Me)
        m_monitor.Width = m_form.Width
        m_monitor.Height = m_form.Height
    End Sub

    ''' <summary>
    ''' hide_form runs only while the form is visible, so the position is saved only then. The form
    ''' and the monitor are disposed in either case.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_form.Visible Then
            hide_form()
        End If
        m_form.Dispose()
        m_monitor.Dispose()
    End Sub

    ''' <summary>
    ''' On Error Resume Next swallows errors from Kill, such as a missing or locked file, so callers
    ''' may invoke this at any point.
    ''' </summary>
    Private Sub removeTheFile()
        On Error Resume Next
        If Not String.IsNullOrEmpty(m_file) Then
            Kill(m_file)
        End If
    End Sub

    Sub cancel() Implements ITCSign.cancel
        hide_form()
        removeTheFile()
    End Sub


    Property documentName() As String Implements ITCSign.documentName
        Get
            Return m_doc_name
        End Get
        Set(ByVal value As String)
            m_doc_name = value
        End Set
    End Property

    Property filePath As String Implements ITCSign.filePath
        Get
            Return m_file
        End Get
        Set(value As String)
            m_file = value
        End Set
    End Property

    Public Sub newSignature() Implements ITCSign.newSignature
        CType(m_form, ISelvoTra_Form).erase_signature()
        removeTheFile()
    End Sub

    ''' <summary>
    ''' Renders the strokes on the monitor's background colour and returns Nothing on any error. The
    ''' brush is disposed once get_sig_image returns.
    ''' </summary>
    Public Function currentImage() As Bitmap
        Try
            Using bkBrush As New SolidBrush(m_monitor.BackColor)
                Return CType(m_form, ISelvoTra_Form).get_sig_image(bkBrush)
            End Using
        Catch
        End Try
        Return Nothing
    End Function

    Sub saveSignature() Implements ITCSign.saveSignature
        With CType(m_form, ISelvoTra_Form)
            ' The bitmap is taken before the form is hidden, and it is disposed once the formatter
            ' has written it.
            Using image As Bitmap = .get_sig_image(Brushes.White)
                hide_form()
                m_formatter.save(image, m_file, m_doc_name, m_cx, m_cy, horizontalSignatureAlign, verticalSignatureAlign)
            End Using
        End With
    End Sub

    ''' <summary>
    ''' Stores the form location under the shared registry key (ownKey False) before hiding both
    ''' windows.
    ''' </summary>
    Private Sub hide_form()
        Dim profiler As New TC_Form_Profile
        profiler.save(m_form)
        m_form.Hide()
        m_monitor.hideMonitor()
    End Sub

    ''' <summary>
    ''' Deletes any previous output file and clears the strokes before showing the monitor and the
    ''' form. It returns True without waiting for input.
    ''' </summary>
    Public Function show() As Boolean Implements ITCSign.show
        Dim c As New SelvoTra_Lic(m_ini)

        removeTheFile()
        CType(m_form, ISelvoTra_Form).erase_signature()
        m_monitor.showMonitor()
        m_form.Show()
        Return True
    End Function

    ''' <summary>
    ''' Setting the height resizes the form through ISelvoTra_Form, then the monitor to the form's
    ''' new outer height. The stored value is also the height passed to the formatter;
    ''' signatureWidth works the same way.
    ''' </summary>
    Property signatureHeight As Integer Implements ITCSign.signatureHeight
        Get
            Return m_cy
        End Get
        Set(value As Integer)
            m_cy = value
            With CType(m_form, ISelvoTra_Form)
                .height = m_cy
            End With
            m_monitor.Height = m_form.Height
        End Set
    End Property

    Property signatureWidth As Integer Implements ITCSign.signatureWidth
        Get
            Return m_cx
        End Get
        Set(value As Integer)
            m_cx = value
            With CType(m_form, ISelvoTra_Form)
                .width = value
            End With
            m_monitor.Width = m_form.Width
        End Set
    End Property

    Public Property windowTitle As String Implements ITCSign.windowTitle
        Get
            Return m_form.Text
        End Get
        Set(value As String)
            m_form.Text = value
        End Set
    End Property

    Public Property horizontalSignatureAlign As HorizontalSignatureAlign Implements ITCSignWithAlign.horizontalSignatureAlign
        Get
            Return m_horizontalAlign
        End Get
        Set(value As HorizontalSignatureAlign)
            m_horizontalAlign = value
        End Set
    End Property

    Public Property verticalSignatureAlign As VerticalSignatureAlign Implements ITCSignWithAlign.verticalSignatureAlign
        Get
            Return m_verticalAlign
        End Get
        Set(value As VerticalSignatureAlign)
            m_verticalAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Hides the monitor and deletes any output file. Unlike cancel, it neither hides the form nor
    ''' saves its position.
    ''' </summary>
    Public Sub formClosed()
        m_monitor.hideMonitor()
        removeTheFile()
    End Sub
End Class
End Namespace
