Public Class FormTests

    <Fact>
    Public Sub LoadShowsTheStoredSettings()
        ResetDataFolder()
        setAppSetting("ComputerName", "POS1")
        setAppSetting("CompanyName", "Store")
        setAppSetting("VersionNumber", "11")
        setAppSetting("ValidateChecksums", "False")
        setAppSetting("LoadInventoryOnLoad", "False")
        setAppSetting("unrecognizedScanItemNumber", "42")

        Using form As New frmSetup
            form.Show()
            Assert.Equal("POS1", form.txtComputerName.Text)
            Assert.Equal("Store", form.txtCompanyName.Text)
            Assert.Equal("11", form.txtVersionNumber.Text)
            Assert.False(form.chkValidateChecksums.Checked)
            ' SearchUOMAltVendors was never set, so this expects the default from a fresh config
            ' to be True.
            Assert.True(form.chkSearchUOMAltVendors.Checked)
            Assert.True(form.optLoadInventoryEveryTime.Checked)
            Assert.Equal("42", form.txtunrecognizedScanItemNumber.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesEveryFieldAndHides()
        ResetDataFolder()
        Using form As New frmSetup
            form.Show()
            ' Adding COM9 first lets the test select a known port, whatever the list held after
            ' Load.
            form.cbSerialPort.Items.Add("COM9")
            form.cbSerialPort.SelectedItem = "COM9"
            form.txtComputerName.Text = "POS1"
            form.chkUseOverflowVoucher.Checked = False
            form.optLoadInventoryEveryTime.Checked = True
            form.txtunrecognizedScanItemNumber.Text = "7"

            form.cmdSave.PerformClick()

            Assert.False(form.Visible)
        End Using
        Assert.Equal("COM9", getAppSetting("PortName"))
        Assert.Equal("POS1", getAppSetting("ComputerName"))
        Assert.Equal("False", getAppSetting("UseOverflowVoucher"))
        Assert.Equal("False", getAppSetting("LoadInventoryOnLoad"))
        ' ValidateChecksums was never touched, so this checks that Save keeps the checkbox's
        ' default state.
        Assert.Equal("True", getAppSetting("ValidateChecksums"))
        Assert.Equal("7", getAppSetting("unrecognizedScanItemNumber"))
    End Sub

    <Fact>
    Public Sub SaveWithoutAPortKeepsTheFormOpenAndSavesNothing()
        ResetDataFolder()
        Dim before As String = File.ReadAllText(ConfigFile)
        Using form As New frmSetup
            form.Show()
            form.cbSerialPort.SelectedIndex = -1
            form.txtCompanyName.Text = "Store"
            form.chkUseOverflowVoucher.Checked = False
            ' The answer is armed before the click because the message box is modal; the timer
            ' step clicks its OK so PerformClick can return.
            Answer(MessageTitle, "OK")

            form.cmdSave.PerformClick()

            Assert.True(form.Visible)
        End Using
        Assert.Equal(before, File.ReadAllText(ConfigFile))
        Assert.Contains(" --- ERROR --- ", File.ReadAllText(Directory.GetFiles(AppDataPath, "SytaTec.*.txt").Single()))
    End Sub

    <Fact>
    Public Sub CancelHidesWithoutSaving()
        ResetDataFolder()
        Dim before As String = File.ReadAllText(ConfigFile)
        Using form As New frmSetup
            form.Show()
            form.txtComputerName.Text = "POS1"

            form.cmdCancel.PerformClick()

            Assert.False(form.Visible)
        End Using
        Assert.Equal(before, File.ReadAllText(ConfigFile))
    End Sub

    <Fact>
    Public Sub SearchForPOSSettingsFillsTheThreeFieldsFromTheChosenServer()
        ResetDataFolder()
        WriteServers()
        Dim listed As String() = Nothing
        Dim stayedOpen As Boolean = False
        WhenShown("Select Server",
            Sub(dialog)
                Dim servers As ComboBox = CType(dialog.Controls("Groupbox1").Controls("combo1"), ComboBox)
                listed = servers.Items.Cast(Of String)().ToArray()
                ' OK with nothing chosen asks again and leaves the dialog open.
                Answer(MessageTitle, "OK")
                Click(dialog, "OK")
                stayedOpen = dialog.Visible
                ' Index 1 is the second server in the WriteServers data file, BACKOFFICE, whose
                ' fields the asserts below expect.
                servers.SelectedIndex = 1
                Click(dialog, "OK")
            End Sub)

        Using form As New frmSetup
            form.Show()
            form.cmdSearchPOSServers.PerformClick()

            ' Four entries are expected, one per POSServer element, with this machine's two
            ' companies listed separately.
            Assert.Equal(4, listed.Length)
            Assert.Equal("SERVER: POS1     COMPANY NAME: Store     POS VERSION: 11", listed(0))
            Assert.True(stayedOpen)
            Assert.Equal("BACKOFFICE", form.txtComputerName.Text)
            Assert.Equal("Warehouse", form.txtCompanyName.Text)
            Assert.Equal("10", form.txtVersionNumber.Text)
        End Using
    End Sub

End Class
