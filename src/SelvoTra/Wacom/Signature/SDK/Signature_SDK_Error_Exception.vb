' Exception raised when the signature capture control reports an error. It has the standard
' constructors, including the protected one that serialization uses to rebuild it.
Imports System.Runtime.Serialization
Namespace Wacom.Signature.SDK
<Serializable()>
Friend Class Signature_SDK_Error_Exception
    Inherits Exception

    Public Sub New()
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
End Namespace
