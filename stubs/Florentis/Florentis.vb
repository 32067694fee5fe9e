' Stand-in for the Signature SDK's signature control (Florentis.AxSigCtl), which cannot be had here.
' The SDK's licence stays in force: no key of the SDK is had, so the stand-in refuses every capture
' under the licence it is given and reports that as its error, as the control does.
Imports System.ComponentModel

Namespace Global.Florentis
    Public Enum ShowText
        ShowTextNone = 0
    End Enum

    Public Class AxSigCtl
        Inherits Control
        Implements ISupportInitialize

        Public Property Licence As String
        Public Property ShowWho As ShowText
        Public Property ShowWhen As ShowText
        Public Property OcxState As AxHost.State

        ''' <summary>
        ''' The error of the last capture, empty when it reported none.
        ''' </summary>
        Public ReadOnly Property ErrorMessage As String = ""

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Captures a signature with the prompt shown to the signer; Nothing when none was captured.
        ''' </summary>
        Public Function CaptureSignature(ByVal prompt As String) As Bitmap
            _ErrorMessage = "Signature SDK: Lizenz ungültig, keine Erfassung möglich"
            Return Nothing
        End Function
    End Class
End Namespace
