' Jobs 1 and 2: register/unregister, load (settings, language, licence check), and the ini and registry functions.
Public Class ConnectTests
    Private Shared Function FindKey(root As Microsoft.Win32.RegistryKey, name As String) As Microsoft.Win32.RegistryKey
        For Each n In root.GetSubKeyNames()
            Dim k = root.OpenSubKey(n)
            If n = name Then Return k
            Dim found = FindKey(k, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub RegisterWritesAndUnregisterRemovesTheAddinKeys()
        Dim name = "{" & GetType(ReportTool).GUID.ToString() & "}"
        ReportTool.RegisterFunction(GetType(ReportTool))
        Dim key = FindKey(Microsoft.Win32.Registry.LocalMachine, name)
        Assert.Equal("TORDATOR 2010", key.GetValue("Title"))
        Assert.NotNull(FindKey(Microsoft.Win32.Registry.CurrentUser, name))
        ReportTool.UnregisterFunction(GetType(ReportTool))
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
        Assert.Equal("Optionen...", lstrSettings)
        theLogFile.Close()
        Assert.Contains("prefDataDir", File.ReadAllText(prefLogFileName))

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
            Assert.False(tool.ConnectToSW(app, 1))
            Assert.NotEmpty(closer.Seen)
        End Using
        Assert.Empty(app.MenuItems)
        Assert.Equal("Demoversion", prefLicenceType)
    End Sub

    <Fact>
    Public Sub IniAndRegistryFunctionsGiveDefaultsAndReadBackWhatWasWritten()
        Dim ini = Path.GetTempFileName()
        Assert.Equal("dflt", getString("General", "missing", "dflt", ini))
        Assert.Equal("", getString("General", "missing", "", ini))
        WritePrivateProfileString("General", "Key", "Wert 1", ini)
        WritePrivateProfileString("Other", "key", "x", ini)
        WritePrivateProfileString("general", "KEY", "Wert 2", ini)
        Assert.Equal("Wert 2", getString("General", "key", "", ini))
        Assert.Equal("x", getString("Other", "Key", "", ini))

        Dim value As String = ""
        Assert.False(GetKeyValue(&H80000001, "Software\TORDATOR-Test-missing", "v", value))
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\TORDATOR-Test")
        Assert.True(SetKeyValue(&H80000001, "Software\TORDATOR-Test", "v", "42"))
        Assert.True(GetKeyValue(&H80000001, "Software\TORDATOR-Test", "v", value))
        Assert.Equal("42", value)
    End Sub
End Class
