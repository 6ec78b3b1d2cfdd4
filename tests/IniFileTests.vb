Imports TGL

''' <summary>
''' INIFile, the program's settings store, through the native stand-in for kernel32's profile
''' functions (stubs/winapi.c).
''' </summary>
Public Class IniFileTests

    <Fact>
    Public Sub WrittenValuesReadBackAndMissingOnesGiveTheDefault()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "tgl-ini-" & Guid.NewGuid().ToString("N") & ".ini")
        Dim ini As New INIFile(path)
        Try
            ' A missing file gives the defaults; the first write creates it.
            Assert.Equal("none", ini.ReadValueString("SETTING", "title", "none"))
            Assert.Equal(7, ini.ReadValueInt("SETTING", "width", 7))
            ini.WriteValueString("SETTING", "title", "Guide 1")
            ini.WriteValueInt("SETTING", "left", -120)
            ini.WriteValueSingle("SETTING", "angle", 12.5F)
            ini.WriteValueBool("HotKey", "use", True)
            ini.WriteValueInt("SETTING", "left", -80)

            ' Sections and keys are found without regard to case.
            Assert.Equal("Guide 1", ini.ReadValueString("setting", "TITLE", ""))
            Assert.Equal(-80, ini.ReadValueInt("SETTING", "left", 0))
            Assert.Equal(12.5F, ini.ReadValueSingle("SETTING", "angle", 0.0F))
            Assert.True(ini.ReadValueBool("HotKey", "use", False))
            Assert.Equal(3, ini.ReadValueInt("SETTING", "missing", 3))
            Assert.Equal(1, File.ReadAllLines(path).Count(Function(l) l.StartsWith("left=")))
        Finally
            File.Delete(path)
        End Try
    End Sub
End Class
