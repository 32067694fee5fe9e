' Example host: does a host's part with the signature component, which it creates by its ProgId.
' Usage: Host <ini> <signature file>; then s and Enter saves the signature, c and Enter cancels.
Module Host
    Sub Main(ByVal args As String())
        Try
            Dim factory As Object = CreateObject("SelvoTra.SignFactory")
            Dim sig As Object = factory.loadSignatureModule(args(0))
            Console.WriteLine("padWorkstationName: " & factory.padWorkstationName)
            Console.WriteLine("padName: " & factory.padName)
            Console.WriteLine("version: " & factory.version)
            sig.documentName = "Beispiel"
            sig.filePath = args(1)
            Console.WriteLine("show: " & sig.show())

            Dim answer As String = Nothing
            Dim reader As New Threading.Thread(Sub() answer = Console.ReadLine())
            reader.IsBackground = True
            reader.Start()
            While reader.IsAlive
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            If answer IsNot Nothing AndAlso answer.Trim().ToLower() = "s" Then
                sig.saveSignature()
                Console.WriteLine("saveSignature: " & args(1))
            Else
                sig.cancel()
                Console.WriteLine("cancel")
            End If
        Catch ex As Exception
            Console.WriteLine("Fehler: " & ex.Message)
        End Try
    End Sub
End Module
