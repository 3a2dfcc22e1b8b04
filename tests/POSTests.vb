Public Class POSTests

    <Fact>
    Public Sub TestPOSConnectionPassesForAServerInTheDataFileAndFailsOtherwise()
        WriteServers()
        Dim configuration As New QBPOSConfiguration()
        Assert.True(configuration.TestPOSConnection(False, "POS1", "Store", "11"))
        Assert.True(configuration.TestPOSConnection(False, "POS1", "Store", ""))
        ' No answer is queued before this call, so the test only finishes if the failure on an
        ' empty computer name shows no message box.
        Assert.False(configuration.TestPOSConnection(False, "", "Store", "11"))

        Answer(MessageTitle, "OK")
        Assert.False(configuration.TestPOSConnection(False, "POS1", "No Such Company", "11"))
    End Sub

    <Fact>
    Public Sub AcceptedLocalServerIsTheNewestAndIsSavedToTheConfig()
        ResetDataFolder()
        WriteServers()
        Dim computer As String = "", company As String = "", version As String = ""
        ' Yes accepts the local server that is offered; the asserts expect the higher-version
        ' company, Local Store 12, to be chosen over Old Books 9.
        Answer(MessageTitle, "Yes")

        Assert.True(New QBPOSConfiguration().TestPOSConnection(True, computer, company, version))

        Assert.Equal("Local Store", company)
        Assert.Equal("12", version)
        Assert.Equal(Environment.MachineName, getAppSetting("ComputerName"))
        Assert.Equal("Local Store", getAppSetting("CompanyName"))
        Assert.Equal("12", getAppSetting("VersionNumber"))
        Using form As New frmSetup
            form.Show()
            Assert.Equal("Local Store", form.txtCompanyName.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ServerChosenFromTheListAfterNoIsTestedEachTimeTheListIsShown()
        WriteServers()
        Dim configuration As New QBPOSConfiguration()
        Dim computer As String = "", company As String = "", version As String = ""
        ' Closed without a choice: the empty names fail the test.
        Answer(MessageTitle, "No")
        ' Closing the list without a choice leaves the three ByRef names empty.
        WhenShown("Select Server", Sub(dialog) dialog.Close())
        Assert.False(configuration.TestPOSConnection(True, computer, company, version))

        ' The same object shows the list again and waits for the choice.
        Answer(MessageTitle, "No")
        WhenShown("Select Server", Sub(dialog)
                                       CType(dialog.Controls("Groupbox1").Controls("combo1"), ComboBox).SelectedIndex = 1
                                       Click(dialog, "OK")
                                   End Sub)
        Assert.True(configuration.TestPOSConnection(True, computer, company, version))
        Assert.Equal("Warehouse", company)
    End Sub

    <Fact>
    Public Sub ConnectionStringIsSplitIntoServerCompanyAndVersion()
        WriteServers()
        Dim communication As New QBPOSCommunication()
        communication.ConnectionString = "Computer Name=POS1;Company Data=Store;Version=11"
        Assert.Equal("POS1", communication.server)
        Assert.Equal("Store", communication.CompanyFile)
        Assert.Equal(CByte(11), communication.Version)

        ' With an empty version, the test expects an IndexOutOfRangeException rather than a failed
        ' connect.
        Assert.Throws(Of IndexOutOfRangeException)(Sub() communication.Connect("POS1", "Store", ""))
    End Sub

    <Fact>
    Public Sub ConnectedQueriesAreAnsweredFromTheServersCompany()
        WriteServers()
        Dim communication As New QBPOSCommunication()
        communication.Connect("POS1", "Store", "11")
        Assert.True(communication.Connected)

        Dim reply As Xml.XmlDocument = communication.ReturnQueryResponse("<?xml version=""1.0""?><?qbposxml version=""1.0""?><QBPOSXML><QBPOSXMLMsgsRq onError=""stopOnError""><ItemInventoryQueryRq><MaxReturned>5</MaxReturned></ItemInventoryQueryRq></QBPOSXMLMsgsRq></QBPOSXML>")
        Dim response As Xml.XmlElement = reply.SelectSingleNode("//ItemInventoryQueryRs")
        Assert.Equal("Info", response.GetAttribute("statusSeverity"))
        ' MaxReturned 5 is more than POS1's two items, so both ListIDs come back in data-file
        ' order.
        Assert.Equal({"1001", "1002"}, response.SelectNodes("ItemInventoryRet/ListID").Cast(Of Xml.XmlNode)().Select(Function(n) n.InnerText))

        Assert.Contains("statusSeverity=""Error""", communication.ReturnQueryResponseString("<QBPOSXML><CustomerQueryRq/></QBPOSXML>"))
        communication.Close()
        Assert.False(communication.Connected)
        ' After Close, a query is expected to return an empty string, not an error reply.
        Assert.Equal("", communication.ReturnQueryResponseString("<QBPOSXML><ItemInventoryQueryRq/></QBPOSXML>"))
    End Sub

End Class
