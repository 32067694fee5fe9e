Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO

Imports SelvoTra.SelvoTra_Interfaces
Imports SelvoTra.SelvoTra_Impl

Imports wgssSTU

Namespace Wacom_STU

''' <summary>
''' Carries either the SDK error message or the user-facing text given to it.
''' </summary>
Public Class STU_Exception
    Inherits Exception

    Public Sub New(ByVal msg As String)
        MyBase.New(msg)
    End Sub
End Class


''''''''''''''''''''''''''''''''''''''''''''''''
'  class SelvoTra_Wacom_STU
''' <summary>
''' class contains instructions of the wacom signature device
''' </summary>
''' <remarks></remarks>
<ComVisible(False)> _
Friend Class SelvoTra_Wacom_STU

    Implements ITCSign
    Implements ITCSignWithAlign
    Implements IDisposable

    '  Represents the STU monitor window.
    Private m_mon As STU_Monitor

    Dim m_ini As String
    Dim disposedValue As Boolean

    Private m_formatter As Image_Formatter

    ''' <summary>
    ''' No pad throws. Exactly one pad is used directly, and more than one opens the selection
    ''' dialog. Creating STU_Monitor connects briefly to read capabilities.
    ''' </summary>
    Public Sub New(ByVal ini As String)

        Try

            m_ini = ini
            m_formatter = New Image_Formatter(m_ini)

            'find # of tablets attached
            Dim list As New UsbDevices()

            'If there is more than one device, select one
            Select Case list.Count

                Case 0 ' list.Count == 0
                    Throw New STU_Exception("Keiner Wacom STU Tablet!")


                Case Is > 1                       ' list.Count > 1
                    Using fm As New SelectWacomDevice(list)
                        ' Any result other than OK, including a closed dialog, aborts construction.
                        If (fm.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                            Throw New STU_Exception("Keines Wacom STU Tablet wurde ausgewählt!")
                        End If
                        m_mon = New STU_Monitor(list(fm.selectedDevice))
                    End Using
                    Exit Select

                Case Else
                    m_mon = New STU_Monitor(list(0))
                    Exit Select


            End Select


        Catch ex As Exception
            Throw
        End Try

    End Sub

    'Cancels the signature and reverts sign mode to off for the device
    'This will return the tablet back to the normal input output mode
    'either keyboard or mouse
    Public Sub cancel() Implements SelvoTra.SelvoTra_Interfaces.ITCSign.cancel

        Try
            ' Stops inking and hides the mirror, but saves nothing; the points stay in memory.
            m_mon.stop_signing()
        Catch e As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' This default document name is passed to the formatter when none is set.
    ''' </summary>
    Private m_doc_name As String = "Unbekannt"

    Public Property documentName() As String Implements SelvoTra.SelvoTra_Interfaces.ITCSign.documentName
        Get
            Return m_doc_name
        End Get
        Set(ByVal value As String)
            m_doc_name = value
        End Set
    End Property

    '	/// <summary>
    '	/// The file name of the signature file.
    '	///</summary>
    Private m_file As String = ""

    Public Property filePath() As String Implements SelvoTra.SelvoTra_Interfaces.ITCSign.filePath
        Get
            Return m_file
        End Get
        Set(ByVal value As String)
            m_file = value
        End Set
    End Property

    Sub newSignature() Implements SelvoTra.SelvoTra_Interfaces.ITCSign.newSignature

        Try
            ' Clears the points and redraws the prompt on the pad; this needs the connection
            ' opened by show.
            m_mon.reset_signature()
        Catch e As Exception
            Throw
        End Try

    End Sub

    ''Stops Signing, marks document to save the signature as a bitmap and then 
    'taking the signature bitmap and saving the image on the document page.
    '------------------------------------------------------------------------
    Sub saveSignature() Implements SelvoTra.SelvoTra_Interfaces.ITCSign.saveSignature

        Try
            ' Stopping first means no further samples are added while the bitmap is built.
            m_mon.stop_signing()
            Using bmp As Bitmap = CType(m_mon.get_signature_bitmap(600), Bitmap)
                ' The 600 dpi cropped image is passed on together with the target size and alignment.
                m_formatter.save(bmp, m_file, m_doc_name, m_cx, m_cy _
                    , horizontalSignatureAlign, verticalSignatureAlign)
            End Using


        Catch e As Exception
            Throw
        End Try

    End Sub

    Public Function show() As Boolean Implements SelvoTra.SelvoTra_Interfaces.ITCSign.show

        Dim lic As New SelvoTra_Lic(m_ini)

        Try
            m_mon.start_signing()
            Return True

        Catch e As Exception

            Throw
        End Try

    End Function

    ''Sets the Signature Height
    '-------------------------------------------------------------------
    'Parameters:
    'value - value (in pixels) that will set the signature height.
    Private m_cy As Integer = 100
    ''' <summary>
    ''' Passed to Image_Formatter.save as the target height; the default is 100.
    ''' </summary>
    Public Property signatureHeight() As Integer Implements SelvoTra_Interfaces.ITCSign.signatureHeight
        Get

            Return m_cy
        End Get

        Set(ByVal value As Integer)
            m_cy = value

        End Set
    End Property

    ''Sets the Signature Width
    '-------------------------------------------------------------------
    'Parameters:
    'value - value (in pixels) that will set the signature width.
    Private m_cx As Integer = 200
    ''' <summary>
    ''' Passed to Image_Formatter.save as the target width; the default is 200.
    ''' </summary>
    Public Property signatureWidth() As Integer Implements SelvoTra_Interfaces.ITCSign.signatureWidth

        Get
            Return m_cx

        End Get
        Set(ByVal value As Integer)
            m_cx = value

        End Set
    End Property

    '	/// <summary>
    '	/// The title of the window
    '	/// </summary>
    '	/// <value>The property value represents the Title of the window</value>
    Private m_window_title As String

    Public Property windowTitle() As String Implements SelvoTra.SelvoTra_Interfaces.ITCSign.windowTitle
        Get
            Return m_window_title
        End Get
        Set(ByVal value As String)
            m_window_title = value
            ' The title also becomes the pad prompt, which appears at the next reset.
            m_mon.prompt = m_window_title
        End Set
    End Property

    Private m_horizontalAlign As HorizontalSignatureAlign = HorizontalSignatureAlign.Center

    Public Property horizontalSignatureAlign() As HorizontalSignatureAlign Implements ITCSignWithAlign.horizontalSignatureAlign
        Get
            Return m_horizontalAlign
        End Get
        Set(ByVal Value As HorizontalSignatureAlign)
            m_horizontalAlign = Value
        End Set
    End Property

    Private m_verticalAlign As VerticalSignatureAlign = VerticalSignatureAlign.Center

    Public Property verticalSignatureAlign() As VerticalSignatureAlign Implements ITCSignWithAlign.verticalSignatureAlign
        Get
            Return m_verticalAlign
        End Get
        Set(ByVal Value As VerticalSignatureAlign)
            m_verticalAlign = Value
        End Set
    End Property

#Region "IDisposable Support"

    Private Sub removeTheFile()
        On Error Resume Next
        If String.IsNullOrEmpty(m_file) Then Return
        If File.Exists(m_file) Then
            File.Delete(m_file)
        End If
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then

            ' Runs only once; STU_Monitor's Dispose clears the pad screen and disconnects it.
            m_mon.Dispose()
        End If
        Me.disposedValue = True
    End Sub

#End Region

#Region " IDisposable Support "

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
End Namespace
