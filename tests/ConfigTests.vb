''' <summary>
''' Tests how HandHeld.config is created, completed and updated. Each test starts by clearing the
''' data folder with ResetDataFolder. The first test arms a WhenShown step before it calls
''' Program.Main, because Main blocks in the modal settings dialog and the step can only run from
''' that dialog's message loop. The second test expects a partial config to be kept as
''' HandHeldOld.config and its gaps filled with defaults. The third expects an unknown key to leave
''' the file as it was and to add a log line.
''' </summary>
Public Class ConfigTests

    <Fact>
    Public Sub StartCreatesTheConfigWithDefaultsAndShowsTheSettingsUntilCancel()
        ResetDataFolder(createConfig:=False)
        Dim hiddenByCancel As Boolean = False
        WhenShown("Configuration Settings", Sub(form)
                                                 Click(form, "Cancel")
                                                 hiddenByCancel = Not form.Visible
                                                 ' Ends the program even when Cancel fails to.
                                                 If Not hiddenByCancel Then form.Close()
                                             End Sub)

        ' This call returns only once the settings dialog is hidden or closed, so the assertions
        ' below read the values written at start-up.
        Program.Main()

        Assert.True(hiddenByCancel)
        Assert.Equal("COM6", getAppSetting("PortName"))
        Assert.Equal("115200", getAppSetting("BaudRate"))
        Assert.Equal("True", getAppSetting("UseOverflowVoucher"))
        Assert.Equal("0", getAppSetting("unrecognizedScanItemNumber"))
        Assert.Equal("", getAppSetting("ComputerName"))
    End Sub

    <Fact>
    Public Sub ValidateAppConfigKeepsAnIncompleteConfigAsOldAndCarriesItsValuesOver()
        ResetDataFolder(createConfig:=False)
        Directory.CreateDirectory(AppDataPath)
        File.WriteAllText(ConfigFile, "<ApplicationConfiguration><ComputerName>POS1</ComputerName><BaudRate>9600</BaudRate></ApplicationConfiguration>")

        Assert.True(ValidateAppConfig(AppDataPath, "HandHeld.config"))

        Assert.Contains("<BaudRate>9600</BaudRate>", File.ReadAllText(AppDataPath & "HandHeldOld.config"))
        Assert.Equal("POS1", getAppSetting("ComputerName"))
        Assert.Equal("9600", getAppSetting("BaudRate"))
        Assert.Equal("COM6", getAppSetting("PortName"))

        ' A complete config is left as it is.
        Dim complete As String = File.ReadAllText(ConfigFile)
        ' The old copy is deleted first so the check below can show that a complete config
        ' produces no new HandHeldOld.config.
        File.Delete(AppDataPath & "HandHeldOld.config")
        Assert.True(ValidateAppConfig(AppDataPath, "HandHeld.config"))
        Assert.Equal(complete, File.ReadAllText(ConfigFile))
        Assert.False(File.Exists(AppDataPath & "HandHeldOld.config"))
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenInPlaceAndAMissingOneIsLoggedNotAdded()
        ResetDataFolder()
        setAppSetting("CompanyName", "Store")
        Assert.Equal("Store", getAppSetting("CompanyName"))
        Dim before As String = File.ReadAllText(ConfigFile)

        setAppSetting("NoSuchSetting", "x")

        Assert.Equal(before, File.ReadAllText(ConfigFile))
        ' The folder was emptied at the start, so any log file here comes from this test;
        ' Assert.Single fails if there is none or more than one.
        Dim logs As String() = Directory.GetFiles(AppDataPath, "SytaTec.*." & Now.ToString("yyyy-MM-dd") & ".txt")
        Dim line As String = File.ReadAllLines(Assert.Single(logs)).Last()
        Assert.Matches("^.+ --- INFO --- THREAD\(\d+\)  --- App_Config\.setAppSetting\(NoSuchSetting\) --- ", line)
    End Sub

End Class
