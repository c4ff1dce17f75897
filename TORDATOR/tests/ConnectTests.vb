' Register/unregister, load (settings, language, licence check), and the ini and registry functions.
Public Class ConnectTests
    ' Pfad des Schlüssels name unter root (ohne den Pfad im Test zu nennen), sonst Nothing.
    Private Shared Function FindKey(root As Microsoft.Win32.RegistryKey, name As String, Optional path As String = "") As String
        For Each n In root.OpenSubKey(path).GetSubKeyNames()
            Dim p = If(path = "", n, path & "\" & n)
            If n = name Then Return p
            Dim found = FindKey(root, name, p)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub RegisterWritesAndUnregisterRemovesTheAddinKeys()
        ' The add-in's key is named by the class GUID in braces, the same form FindKey compares
        ' against each bare subkey name.
        Dim name = "{" & GetType(ReportTool).GUID.ToString() & "}"
        ReportTool.RegisterFunction(GetType(ReportTool))
        ' Mono schreibt die Registry erst nach drei Sekunden auf die Platte, wo der Test sie liest.
        Threading.Thread.Sleep(3500)
        ' The key may sit at any depth under LocalMachine, so its path is searched for rather than
        ' written out; if no key matched, FindKey gives Nothing and the test fails here.
        Dim key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(FindKey(Microsoft.Win32.Registry.LocalMachine, name))
        Assert.Equal("TORDATOR 2010", key.GetValue("Title"))
        ' Registration must write under both hives; under CurrentUser only the key's existence is
        ' checked.
        Assert.NotNull(FindKey(Microsoft.Win32.Registry.CurrentUser, name))
        ReportTool.UnregisterFunction(GetType(ReportTool))
        ' Both searches must come back Nothing, so unregistering has to remove the keys themselves
        ' from both hives, not just their values.
        Assert.Null(FindKey(Microsoft.Win32.Registry.LocalMachine, name))
        Assert.Null(FindKey(Microsoft.Win32.Registry.CurrentUser, name))
    End Sub

    <Fact>
    Public Sub LoadReadsSettingsAndLanguageFromTheHomeFolder()
        TestHost.Start()
        Assert.Equal("Funktion", prefFlagA.name)
        Assert.Equal("Mass", prefFlagB.layer)
        Assert.Equal("INRETOBLOCK_Sonstige", prefFlagC.blockPrefix)
        Assert.True(File.Exists(getFlagDefFile("Funktion", 0)))
        Assert.Contains(prefFlags, Function(f) f.name = "Mass" And f.used)
        Assert.Equal("word", prefReportFileType)
        Assert.True(prefTolTable.EndsWith("DIN_ISO_16901.csv"))
        Assert.Equal("", prefUserTolTable)
        Assert.Equal("Optionen...", lstrSettings)
        ' The log is closed first so the file can be read back complete; the load is expected to
        ' have written the prefDataDir setting into it.
        theLogFile.Close()
        Assert.Contains("prefDataDir", File.ReadAllText(prefLogFileName))

        ' Switching language goes through the ini: initGlobalVars rereads it, and only then does
        ' setNLSLanguage replace the German texts.
        WritePrivateProfileString("Language", "Language", "English", prefIniFile)
        initGlobalVars()
        setNLSLanguage()
        Assert.Equal("English", prefLang)
        Assert.NotEqual("Optionen...", lstrSettings)
    End Sub

    <Fact>
    Public Sub ConnectRefusesWithoutLicenceAndAddsNoMenus()
        TestHost.InstallHome()
        Dim app As New LanroLio.LanroLio()
        Dim tool As New ReportTool()
        Using closer As New DialogCloser()
            ' Without a licence ConnectToSW returns False after showing at least one dialog, which
            ' DialogCloser closes and records so the test does not block.
            Assert.False(tool.ConnectToSW(app, 1))
            Assert.NotEmpty(closer.Seen)
        End Using
        ' A refused connect leaves the menu list empty and sets the licence type to the demo
        ' value.
        Assert.Empty(app.MenuItems)
        Assert.Equal("Demoversion", prefLicenceType)
    End Sub

    <Fact>
    Public Sub IniAndRegistryFunctionsGiveDefaultsAndReadBackWhatWasWritten()
        Dim ini = Path.GetTempFileName()
        ' A missing key yields whatever default is passed, an empty one included.
        Assert.Equal("dflt", getString("General", "missing", "dflt", ini))
        Assert.Equal("", getString("General", "missing", "", ini))
        ' The third write uses different case for the section and key, yet the read below returns
        ' its value, so names must match regardless of case and that write must replace the first.
        WritePrivateProfileString("General", "Key", "Wert 1", ini)
        WritePrivateProfileString("Other", "key", "x", ini)
        WritePrivateProfileString("general", "KEY", "Wert 2", ini)
        Assert.Equal("Wert 2", getString("General", "key", "", ini))
        Assert.Equal("x", getString("Other", "Key", "", ini))

        Dim value As String = ""
        ' A key that does not exist is reported by a False return.
        Assert.False(GetKeyValue(&H80000001, "Software\TORDATOR-Test-missing", "v", value))
        ' The key is created beforehand, so SetKeyValue only writes a value into an existing key;
        ' the True results and the read-back of "42" check the round trip.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TORDATOR-Test")
        Assert.True(SetKeyValue(&H80000001, "Software\TORDATOR-Test", "v", "42"))
        Assert.True(GetKeyValue(&H80000001, "Software\TORDATOR-Test", "v", value))
        Assert.Equal("42", value)
    End Sub

    <Fact>
    Public Sub ToleranceTablesGiveTheIsoAnglesAndNoValueForAnEmptyCell()
        TestHost.Start()
        ' ISO 2768-1, kürzerer Schenkel über 400 mm: m 0°5', c 0°10'.
        Assert.Equal(5 / 60, getGenTolFactor(500, 1, "degTol", "DIN ISO 2768-1 m", ""), 6)
        ' Angles come back in degrees, so 10 minutes is compared as 10/60 ≈ 0.166667 to six
        ' decimal places.
        Assert.Equal(10 / 60, getGenTolFactor(500, 2, "degTol", "DIN ISO 2768-1 c", ""), 6)
        Dim csv = Path.Combine(prefDataDir, "leer.csv")
        ' A header of group, tool and two size ranges; the Kunde row leaves the tool and the 0-10
        ' cell empty and puts 1 in the 10-50 range.
        File.WriteAllLines(csv, {"Gruppe;Werkzeug;0-10;10-50", "Kunde;;;1"})
        Dim table As New TolTable()
        table.readTolTable(csv)
        ' Size 5 lands in the empty 0-10 cell and must yield -1, while 20 lands in 10-50 and
        ' yields 1.
        Assert.Equal(-1, table.getTol("Kunde", "", 5))
        Assert.Equal(1, table.getTol("Kunde", "", 20))
    End Sub
End Class
