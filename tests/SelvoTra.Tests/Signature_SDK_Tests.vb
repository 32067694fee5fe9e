Imports SelvoTra.Wacom.Signature.SDK

Public Class Signature_SDK_Tests
    <Test> Public Sub show_raises_the_controls_licence_refusal_and_nothing_is_saved()
        Dim sig As Object = load_pad(make_ini("WACOM_STU541"))
        Dim file As String = temp_file(".png")
        sig.filePath = file
        ' The control's licence refusal surfaces from show as Signature_SDK_Error_Exception.
        Dim ex As Exception = Assert.Throws(Of Signature_SDK_Error_Exception)(Sub() sig.show())
        Assert.That(ex.Message, [Does].Contain("Lizenz"))
        ' With nothing captured, saveSignature throws and writes no file; temp_file only builds
        ' the path, so the file never existed.
        ex = Assert.Throws(Of InvalidOperationException)(Sub() sig.saveSignature())
        Assert.That(ex.Message, [Is].EqualTo("No signature captured"))
        Assert.That(IO.File.Exists(file), [Is].False)
    End Sub
End Class
