Imports SelvoTra.SelvoTra_Impl

Public Class SignFactory_Tests
    <Test> Public Sub ini_names_the_pad_of_this_station()
        Dim factory As New SignFactory()
        ' make_ini points the station variable at PC07 and maps PC07 to "st_alpha".
        Dim pad As Object = factory.loadSignatureModule(make_ini("st_alpha"))
        Assert.That(factory.padWorkstationName, [Is].EqualTo("PC07"))
        ' The entry is written in lower case, but padName comes back upper-cased, and the entry
        ' still selects SelvoTra_ST_Alpha.
        Assert.That(factory.padName, [Is].EqualTo("ST_ALPHA"))
        Assert.That(pad, [Is].InstanceOf(Of SelvoTra.ST_Pad.SelvoTra_ST_Alpha))
        Assert.That(factory.version, [Is].EqualTo("1.0.0.0"))
    End Sub

    <Test> Public Sub unknown_pad_is_refused_and_no_entry_gives_the_default_pad()
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() load_pad(make_ini("XYZ")))
        Assert.That(ex.Message, [Is].EqualTo("Ungültiger Padtyp: XYZ"))
        Dim ini As String = make_ini("TOPAZ")
        ' make_ini resets the station to PC07, so PC99, which has no entry, must be set after it;
        ' the factory then gives the default Signature pad.
        Environment.SetEnvironmentVariable(STATION_ENV, "PC99")
        Assert.That(load_pad(ini), [Is].InstanceOf(Of Signature))
    End Sub

    <Test> Public Sub ini_file_reads_as_windows_does()
        Dim path As String = temp_file(".ini")
        File.WriteAllText(path, "; comment" & vbLf & "[Pad]" & vbLf & ";PEN_WIDTH=9" & vbLf & " pen_width = 4x " & vbLf & "on=Yes" & vbLf & "[other]" & vbLf & "off=1")
        Dim ini As New SelvoTra.IniFile(path)
        Assert.That(ini.GetString("PAD", "PEN_WIDTH", "-"), [Is].EqualTo("4x"))
        ' The leading digits of "4x" give 4, and section and key names match in any case; off,
        ' found only under [other], and a missing file both yield the default.
        Assert.That(ini.GetInteger("pad", "pen_width", 7), [Is].EqualTo(4))
        Assert.That(ini.GetBoolean("pad", "ON", False), [Is].True)
        Assert.That(ini.GetBoolean("pad", "off", True), [Is].True)
        Assert.That(New SelvoTra.IniFile(path & ".none").GetInteger("pad", "pen_width", 7), [Is].EqualTo(7))
    End Sub
End Class
