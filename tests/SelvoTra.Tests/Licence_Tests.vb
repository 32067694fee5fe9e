Imports SelvoTra.SelvoTra_Impl

Public Class Licence_Tests
    <TestCase("WACOM_STU540"), TestCase("TOPAZ"), TestCase("ST_DELTA")>
    Public Sub show_is_refused_before_the_capture_starts(ByVal pad As String)
        ' The LICENSE_SERVER host is the local machine, and show must fail the licence check for
        ' every pad type; the message also names port 1560, which the INI does not set.
        Dim sig As Object = load_pad(make_ini(pad, "[LICENSE_SERVER]" & vbLf & "HOST=127.0.0.1"))
        Dim file As String = temp_file(".tif")
        sig.filePath = file
        IO.File.WriteAllText(file, "kept")
        ' Counting the visible open forms before and after show proves that the refusal opens no
        ' window.
        Dim shown As Func(Of Integer) = Function() Application.OpenForms.Cast(Of Form).Count(Function(f) f.Visible)
        Dim before As Integer = shown()
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() sig.show())
        Assert.That(ex.Message, [Does].StartWith("Keine gültige Lizenz für SelvoTra vom Lizenzserver '127.0.0.1:1560'"))
        Assert.That(shown(), [Is].EqualTo(before))
        ' Only the TOPAZ pad deletes the existing file before refusing; the other pad types keep
        ' it.
        Assert.That(IO.File.Exists(file), [Is].EqualTo(pad <> "TOPAZ"))
    End Sub

    <Test> Public Sub update_server_gives_the_ip_of_this_client()
        Dim folder As String = temp_file("")
        Directory.CreateDirectory(Path.Combine(folder, "selvotra"))
        ' HOST is a folder here: the lookup reads selvotra\st_ip_clients.xml beside its schema, in
        ' which client is required and tab_port is an unsigned short.
        File.WriteAllText(Path.Combine(folder, "selvotra", "st_ip_clients.xsd"),
            "<xs:schema xmlns:xs='http://www.w3.org/2001/XMLSchema'><xs:element name='clients'><xs:complexType><xs:sequence>" &
            "<xs:element name='pad' minOccurs='0' maxOccurs='unbounded'><xs:complexType><xs:attribute name='client' use='required'/>" &
            "<xs:attribute name='tab_ip'/><xs:attribute name='tab_port' type='xs:unsignedShort'/></xs:complexType></xs:element>" &
            "</xs:sequence></xs:complexType></xs:element></xs:schema>")
        Dim xml As String = Path.Combine(folder, "selvotra", "st_ip_clients.xml")
        ' The other client's entry comes first, so the match has to be made on this machine's name
        ' in upper case.
        File.WriteAllText(xml, "<clients><pad client='other' tab_ip='127.0.0.9'/><pad client='" & Environment.MachineName.ToUpper() & "' tab_ip='127.0.0.1' tab_port='1003'/></clients>")
        Dim pad As Object = load_pad(make_ini("ST_DELTA", "[LICENSE_SERVER]" & vbLf & "HOST=" & folder))
        Dim ip As String = Nothing, port As UInteger
        Assert.That(pad.get_ip_cfg_from_update_server(ip, port), [Is].True)
        Assert.That(ip & ":" & port, [Is].EqualTo("127.0.0.1:1003"))

        File.WriteAllText(xml, "<clients><pad client='other' tab_ip='127.0.0.9'/></clients>")
        Assert.That(pad.get_ip_cfg_from_update_server(ip, port), [Is].False)
        ' A miss still overwrites both outputs: the address is left empty and the port becomes
        ' 1002.
        Assert.That(ip & ":" & port, [Is].EqualTo(":1002"))
    End Sub
End Class
