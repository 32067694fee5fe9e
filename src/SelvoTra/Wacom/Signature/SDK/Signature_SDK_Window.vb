Namespace Wacom.Signature.SDK
Friend Class Signature_SDK_Window

    ''' <summary>
    ''' Stays Nothing until a capture stores an image. saveSignature treats Nothing as no signature.
    ''' </summary>
    Private m_signature As Bitmap = Nothing
    Private m_prompt As String = ""

    Public Sub New()
        InitializeComponent()
        ' The control is configured here because InitializeComponent has just created AxSigCtl1.
        AxSigCtl1.Licence = "<SIGNATURE_SDK_LICENCE_KEY>"
        AxSigCtl1.ShowWho = Florentis.ShowText.ShowTextNone
        AxSigCtl1.ShowWhen = Florentis.ShowText.ShowTextNone
    End Sub

    ''' <summary>
    ''' Captures a signature through AxSigCtl1 with the prompt shown to the signer and keeps it as
    ''' signature. An error that the control reports is raised as Signature_SDK_Error_Exception.
    ''' </summary>
    Public Sub sign()
        m_signature = AxSigCtl1.CaptureSignature(m_prompt)
        If Not String.IsNullOrEmpty(AxSigCtl1.ErrorMessage) Then
            Throw New Signature_SDK_Error_Exception(AxSigCtl1.ErrorMessage)
        End If
    End Sub

    Public ReadOnly Property signature As Bitmap
        Get
            Return m_signature
        End Get
    End Property

    Public Property prompt As String
        Get
            Return m_prompt
        End Get
        Set(value As String)
            m_prompt = value
        End Set
    End Property
End Class
End Namespace
