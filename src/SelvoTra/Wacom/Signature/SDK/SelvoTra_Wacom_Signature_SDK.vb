' ITCSign implementation that captures through Signature_SDK_Window and formats the result with
' Image_Formatter. show calls the window's sign, which captures with the current prompt and keeps
' the bitmap. saveSignature reads that bitmap and writes it to filePath with the document name,
' size and alignment. windowTitle doubles as the signer prompt, so it must be set before show to
' appear. cancel and newSignature do nothing here, and this class deletes no files.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Interfaces

Namespace Wacom.Signature.SDK
<ComVisible(False)>
Friend Class SelvoTra_Wacom_Signature_SDK
    Implements ITCSign
    Implements ITCSignWithAlign
    Implements IDisposable

    Private m_mon As Signature_SDK_Window

    Private m_doc_name As New String("Unbekannt")
    Private m_file As New String("")
    ''' <summary>
    ''' Output size defaults to 200x100 when the caller sets no width or height.
    ''' </summary>
    Private m_cx As Integer = 200
    Private m_cy As Integer = 100

	Private m_window_title As String

    Private m_formatter As Image_Formatter

    Private m_horizontalAlign As HorizontalSignatureAlign = HorizontalSignatureAlign.Center
    Private m_verticalAlign As VerticalSignatureAlign = VerticalSignatureAlign.Center

    ''' <summary>
    ''' Both the formatter and the capture window are created at construction; any failure is
    ''' rethrown unchanged.
    ''' </summary>
    Public Sub New(ini As String)
        Try
            m_formatter = New Image_Formatter(ini)
            m_mon = New Signature_SDK_Window()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Property documentName As String Implements ITCSign.documentName
        Get
            Return m_doc_name
        End Get
        Set(value As String)
            m_doc_name = value
        End Set
    End Property

    Public Property filePath As String Implements ITCSign.filePath
        Get
            Return m_file
        End Get
        Set(value As String)
            m_file = value
        End Set
    End Property

    Public Property signatureHeight As Integer Implements SelvoTra_Interfaces.ITCSign.signatureHeight
        Get
            Return m_cy

        End Get
        Set(value As Integer)
            m_cy = value
        End Set
    End Property

    Public Property signatureWidth As Integer Implements SelvoTra_Interfaces.ITCSign.signatureWidth
        Get
            Return m_cx
        End Get
        Set(value As Integer)
            m_cx = value
        End Set
    End Property


    Public Property windowTitle As String Implements ITCSign.windowTitle
        Get
            Return m_window_title
        End Get
        Set(value As String)
            m_window_title = value
            ' The title is passed on as the capture prompt right away, because sign reads the
            ' prompt at capture time.
            m_mon.prompt = m_window_title
        End Set
    End Property

    Public Sub saveSignature() Implements ITCSign.saveSignature
        Try
            ' The bitmap stays with the window, so a second saveSignature writes the same
            ' signature again. Before any show it is Nothing and this throws.
            Dim sig As Bitmap = m_mon.signature
            If sig Is Nothing Then
                Throw New InvalidOperationException("No signature captured")
            End If

            m_formatter.save(sig, m_file, m_doc_name, m_cx, m_cy, horizontalSignatureAlign, verticalSignatureAlign)
        Catch ex As Exception
            Throw
        End Try

    End Sub


    Public Sub cancel() Implements SelvoTra_Interfaces.ITCSign.cancel
    End Sub

    Public Sub newSignature() Implements ITCSign.newSignature

    End Sub

    ''' <summary>
    ''' Returns True whenever sign returns. Errors reported by the capture control come out of sign
    ''' as Signature_SDK_Error_Exception.
    ''' </summary>
    Public Function show() As Boolean Implements ITCSign.show
        m_mon.sign()

        Return True
    End Function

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

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zum Erkennen redundanter Aufrufe

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The first call decides the outcome. With disposing True it disposes the capture window;
        ' a first call with False, or any later call, leaves the window untouched.
        If Not Me.disposedValue Then
            If disposing Then
                m_mon.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster korrekt zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(disposing As Boolean) weiter oben ein.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
End Namespace
