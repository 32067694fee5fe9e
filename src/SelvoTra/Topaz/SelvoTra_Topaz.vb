' ITCSign implementation that captures through a COM pad control and writes the result with
' Image_Formatter. show deletes old files, reads the pad type and pen factor from a helper, runs a
' blocking capture and saves it to a temporary TIFF beside filePath. saveSignature then loads that
' TIFF, formats it into filePath and deletes it. Setting filePath, newSignature, cancel and
' Dispose each delete both files, so filePath must be set before show.
Imports System.IO
Imports System.Runtime.InteropServices
Imports SelvoTra.SelvoTra_Interfaces

Namespace Topaz
<ComVisible(False)>
Friend Class SelvoTra_Topaz
    Implements ITCSign
    Implements ITCSignWithAlign
    Implements IDisposable

    Private m_doc_name As New String("Unbekannt")
    Private m_file As New String("")
    ''' <summary>
    ''' Set by the filePath setter to filePath plus ".tmp.tif".
    ''' </summary>
    Private m_tmp_file As New String("")
    Private m_cx As Integer
    Private m_cy As Integer
    Private m_window_title As String
    Private m_cancel As Boolean = False
    Private m_formatter As Image_Formatter
    Private m_ini As String
    Private m_horizontalAlign As HorizontalSignatureAlign = HorizontalSignatureAlign.Center
    Private m_verticalAlign As VerticalSignatureAlign = VerticalSignatureAlign.Center

    ''' <summary>
    ''' Deletes whichever of the output and temporary files exist. File.Exists is False for an empty
    ''' path, so nothing is deleted before filePath is set.
    ''' </summary>
    Public Sub cancel() Implements ITCSign.cancel
        If File.Exists(m_file) Then
            File.Delete(m_file)
        End If
        If File.Exists(m_tmp_file) Then
            File.Delete(m_tmp_file)
        End If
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
            ' Files for the old path are deleted before switching, then any existing files at the
            ' new path.
            cancel()
            m_file = value
            m_tmp_file = m_file & ".tmp.tif"
            cancel()
        End Set
    End Property

    Public Sub newSignature() Implements ITCSign.newSignature
        cancel()
    End Sub

    Public Sub saveSignature() Implements ITCSign.saveSignature
        ' Fails unless show has completed a capture for the current filePath.
        If Not File.Exists(m_tmp_file) Then
            Throw New Exception("Die Unterschrift-Datei ist nich vorhanden")
        End If
        ' A Bitmap loaded from a file keeps it locked, so the file is deleted once the Bitmap is
        ' disposed; a failed delete is ignored.
        Using image As New Bitmap(m_tmp_file)
            m_formatter.save(image, m_file, m_doc_name, m_cx, m_cy, horizontalSignatureAlign, verticalSignatureAlign)
        End Using
        Try
            File.Delete(m_tmp_file)
        Catch
        End Try
    End Sub

    Public Function show() As Boolean Implements ITCSign.show
        Dim padNumber, padType, penFactor As Integer
        cancel()
        Dim lic As New SelvoTra_Impl.SelvoTra_Lic(m_ini)
        Dim helper As New signoLittleHelper.slhPadKonfigClass
        Dim padTypeName As String = ""
        Dim pad As SIGNCAPLib.PadTopaz
        ' The helper fills padType and penFactor by reference; padNumber and padTypeName are not
        ' used further.
        helper.Get_PadType(padTypeName, padNumber, padType, penFactor, 0, 0)
        pad = New SIGNCAPLib.PadTopaz
        pad.SetPadType(CShort(padType))
        ' Pen width combines both values: pad type 1 with pen factor 2 gives 1 + 10*2 = 21.
        pad.SetPenWidth(padType + 10 * penFactor)
        If Not String.IsNullOrEmpty(m_window_title) Then
            pad.SetWindowText(m_window_title)
        End If
        Try
            pad.Capture()
        Catch ex As COMException
            ' A COM error code of -99 makes show return False with no file written; any other COM
            ' error is rethrown.
            If ex.ErrorCode = -99 Then
                Return False
            End If
            pad = Nothing
            Throw ex
        End Try
        ' Writes the capture to the temporary file that saveSignature reads.
        pad.SaveSignature(m_tmp_file, 1)
        pad = Nothing
        Return True
    End Function

    Public Property signatureHeight As Integer Implements ITCSign.signatureHeight
        Get
            Return m_cy
        End Get
        Set(value As Integer)
            m_cy = value
        End Set
    End Property

    Public Property signatureWidth As Integer Implements ITCSign.signatureWidth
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
    ''' The ini path is kept for the license object created in show and is passed to the formatter.
    ''' </summary>
    Public Sub New(ByVal ini As String)
        m_ini = ini
        m_formatter = New Image_Formatter(m_ini)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        cancel()
    End Sub
End Class
End Namespace
