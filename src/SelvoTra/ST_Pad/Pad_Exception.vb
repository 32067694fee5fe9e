' An exception that carries only a caller-supplied message.
Namespace ST_Pad
Public Class Pad_Exception
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
End Namespace
