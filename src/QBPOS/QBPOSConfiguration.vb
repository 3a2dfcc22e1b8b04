' Checks that a point-of-sale company file answers a query and, when no server is configured,
' finds one, returning the choice through ByRef parameters. TestPOSConnection opens its own
' processor, sends a one-item inventory query and reads the reply. With names missing and
' auto-connect on, ServerConnectLocal lists the servers, offers the highest-version local one, or
' hands off to ServerSelectDialog, and then calls TestPOSConnection again with auto-connect off.
' ServerSelectDialog builds a form in code and spins on DoEvents until a handler sets Finished;
' the OK handler parses the picked entry back into hidden text boxes that the waiting code reads.
Imports Interop.QBPOSXMLRPLIB

Namespace QBPOS

    ''' <summary>
    ''' Finds, tests and picks a point-of-sale server. Finished is cleared by ServerSelectDialog, set
    ''' by the dialog's handlers and ends the wait loop there.
    ''' </summary>
    Public Class QBPOSConfiguration

        ''' <summary>
        ''' Same application id and name that QBPOSCommunication passes to OpenConnection.
        ''' </summary>
        Private Const cAppID As String = "YOUR_APP_ID"
        Private Const cAppName As String = "SytaTec"
        Protected Finished As Boolean = False
        ''' <summary>
        ''' True only when the query returns a non-empty reply without an error severity.
        ''' QBPOSVersion is never checked for emptiness, and the ByRef names may be filled by
        ''' ServerConnectLocal when the auto-connect path runs.
        ''' </summary>
        Public Function TestPOSConnection(Optional ByVal AutoConnectOnFail As Boolean = False, Optional ByRef QBPOSComputerName As String = "", Optional ByRef QBPOSCompanyName As String = "", Optional ByRef QBPOSVersion As String = "") As Boolean

            ' Records the last step reached so the failure message shows where it stopped; for
            ' example "Auth Step = 3" means BeginSession threw, and 2 means OpenConnection did.
            Dim theAuthStep As Integer = 0
            Dim strNewTicket As String
            Dim strRes As String = ""
            Dim ConStr As String
            Dim retVal As Boolean
            Dim theRequest As String

            ' Either name being empty counts as no configured server.
            If QBPOSComputerName = "" Or QBPOSCompanyName = "" Then
                If AutoConnectOnFail Then
                    retVal = ServerConnectLocal(AutoConnectOnFail, QBPOSComputerName, QBPOSCompanyName, QBPOSVersion)
                Else
                    strRes = "Database Connection String is invalid."
                    retVal = False
                End If

            Else

                ' Example: "POS1", "Shop", "11" give "Computer Name=POS1;Company
                ' Data=Shop;Version=11".
                ConStr = "Computer Name=" + QBPOSComputerName + ";Company Data=" + QBPOSCompanyName + ";Version=" + QBPOSVersion

                Try
                    theAuthStep = 1
                    ' A fresh processor, independent of any QBPOSCommunication instance, opened
                    ' and closed entirely within this test.
                    Dim aRequestProcessor As New RequestProcessor()
                    theAuthStep = 2
                    aRequestProcessor.OpenConnection(cAppID, cAppName)
                    theAuthStep = 3
                    strNewTicket = aRequestProcessor.BeginSession(ConStr)
                    theAuthStep = 4
                    ' Asks for at most one inventory item, which is enough to prove the company
                    ' file is open and answering.
                    theRequest = "<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""1.0""?>"
                    theRequest &= "<QBPOSXML>"
                    theRequest &= "<ItemInventoryQueryRq>"
                    theRequest &= "<MaxReturned>1</MaxReturned>"
                    theRequest &= "</ItemInventoryQueryRq>"
                    theRequest &= "</QBPOSXML>"
                    theAuthStep = 5
                    strRes = aRequestProcessor.ProcessRequest(strNewTicket, theRequest)
                    theAuthStep = 6
                    aRequestProcessor.EndSession(strNewTicket)
                    theAuthStep = 7
                    aRequestProcessor.CloseConnection()
                    theAuthStep = 8

                Catch ex As Exception
                    MsgBox("test to open pos inventory file failed. " & ex.Message & ": " & strRes & ConStr & " Auth Step = " & theAuthStep)
                    retVal = False
                    Exit Function
                End Try


                ' An empty reply is treated as no answer at all.
                If strRes = "" Then
                    retVal = False
                    MsgBox("POS is not responding to a standard Test")
                Else
                    ' An empty QBPOSXML document counts as success, and so does any reply without
                    ' an error severity (matched ignoring case), so warnings pass.
                    If strRes = "<?xml version=""1.0""?> <QBPOSXML/>" Then
                        'Connection success
                    ElseIf InStr(1, strRes, "statusSeverity=""Error""", CompareMethod.Text) = 0 Then
                        'Connection success
                    Else
                        ' The raw error reply is shown to the user as it came back.
                        MsgBox(strRes)
                        retVal = False
                        Exit Function
                    End If

                    retVal = True
                End If
            End If
            Return retVal
        End Function

        ''' <summary>
        ''' Looks only at servers whose name matches this computer, ignoring case, and keeps the one
        ''' with the highest version. Settings are saved only after the chosen local server passes
        ''' TestPOSConnection; a server chosen from the list is tested too.
        ''' </summary>
        Private Function ServerConnectLocal(ByVal AllowSelectDialogOnFail As Boolean, Optional ByRef QBPOSComputerName As String = "", Optional ByRef QBPOSCompanyName As String = "", Optional ByRef QBPOSVersion As String = "") As Boolean

            Try

                Dim aRequestProcessor As New RequestProcessor()
                ' Separate processor used only to list the known servers; its connection is never
                ' opened here.
                Dim strServers As String = aRequestProcessor.POSServers(False)

                Dim xmldoc As New Xml.XmlDocument
                Dim FoundComputer As String = ""
                Dim FoundCompany As String = ""
                Dim FoundVersion As String = "0"

                ' The XML declaration is added in front of the server list before it is parsed.
                xmldoc.LoadXml("<?xml version=""1.0""?>" & strServers)

                Dim POSServers As Xml.XmlNodeList = xmldoc.SelectNodes("//POSServers/POSServer")

                If POSServers.Count > 0 Then
                    For Each POSServer As Xml.XmlNode In POSServers
                        ' The match against this computer's name ignores case.
                        If My.Computer.Name.ToLower = POSServer.Item("ServerName").InnerText.ToLower Then
                            ' FoundVersion starts at "0", so a local server with version 0 is
                            ' never picked. A tie keeps the earlier server; for versions 10 and 12
                            ' the one with 12 wins. A non-numeric version makes CInt throw, which
                            ' leads to the message below and False.
                            If CInt(POSServer.Item("Version").InnerText) > CInt(FoundVersion) Then
                                FoundComputer = POSServer.Item("ServerName").InnerText
                                FoundCompany = POSServer.Item("CompanyName").InnerText
                                FoundVersion = POSServer.Item("Version").InnerText
                            End If
                        End If
                    Next
                End If

                If FoundComputer <> "" Then
                    If MsgBox("A Local QuickBooks Point Of Sale Database has been found: " & vbNewLine & "Computer - " & FoundComputer & vbNewLine & "Company - " & FoundCompany & vbNewLine & "Version - " & FoundVersion & vbNewLine & vbNewLine & "Select yes to use the local server or select no to choose a server from a list of available servers.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        ' AndAlso skips the test when the dialog returns False. The test runs with
                        ' auto-connect off so empty names return False instead of looping back
                        ' here. Nothing is saved on this path.
                        ServerConnectLocal = ServerSelectDialog(QBPOSComputerName, QBPOSCompanyName, QBPOSVersion) AndAlso TestPOSConnection(False, QBPOSComputerName, QBPOSCompanyName, QBPOSVersion)
                    Else
                        ' The ByRef values go back to the caller only after this test passes; on
                        ' failure they keep what the caller passed in.
                        If TestPOSConnection(False, FoundComputer, FoundCompany, FoundVersion) Then
                            QBPOSComputerName = FoundComputer
                            QBPOSCompanyName = FoundCompany
                            QBPOSVersion = FoundVersion
                            setAppSetting("ComputerName", FoundComputer)
                            setAppSetting("CompanyName", FoundCompany)
                            setAppSetting("VersionNumber", FoundVersion)
                            My.Settings.Save()
                            ServerConnectLocal = True
                        Else
                            ServerConnectLocal = False
                        End If
                    End If
                Else
                    ' With no local server, the server list is offered only when the caller
                    ' allowed it; otherwise the result is simply False.
                    If AllowSelectDialogOnFail = True Then
                        If MsgBox("Unable to Find a local QB POS Database." & vbNewLine & "Would you like to select a server from a list of available servers?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            ServerConnectLocal = ServerSelectDialog(QBPOSComputerName, QBPOSCompanyName, QBPOSVersion) AndAlso TestPOSConnection(False, QBPOSComputerName, QBPOSCompanyName, QBPOSVersion)
                        Else
                            ServerConnectLocal = False
                        End If
                    Else
                        ServerConnectLocal = False
                    End If
                End If

            Catch ex As Exception
                MsgBox("Connection failed, reason: " & ex.Message)
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns True once the wait ends, even when the form was closed without OK; the ByRef
        ''' values are then empty strings, which the following TestPOSConnection rejects. It returns
        ''' False only when the server list cannot be loaded or a later step throws.
        ''' </summary>
        Public Function ServerSelectDialog(Optional ByRef QBPOSComputerName As String = "", Optional ByRef QBPOSCompanyName As String = "", Optional ByRef QBPOSVersion As String = "") As Boolean

            ' A process of this name is started while the list loads and killed before the form
            ' appears; a failure to start it is ignored, which is why every Kill is wrapped in its
            ' own Try.
            Dim W32Process As Process = Nothing
            Try
                W32Process = New Process()
                W32Process.StartInfo.FileName = "Hourglass_POSServerSearch"
                W32Process.Start()
            Catch ex As Exception
            End Try


            ' Built entirely in code with no control box, so OK is the normal way out; the
            ' FormClosing handler still ends the wait if the form is closed some other way.
            Dim SelectServerDialog As New Form
            SelectServerDialog.Width = 600
            SelectServerDialog.Height = 180
            SelectServerDialog.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            SelectServerDialog.ControlBox = False
            SelectServerDialog.ShowIcon = False
            SelectServerDialog.ShowInTaskbar = False
            SelectServerDialog.Text = "Select Server"
            SelectServerDialog.TopMost = True
            SelectServerDialog.StartPosition = FormStartPosition.CenterScreen

            Dim Groupbox1 As New GroupBox
            Groupbox1.Name = "Groupbox1"
            Groupbox1.Width = 560
            Groupbox1.Height = 80
            Groupbox1.Text = "Select POS Server"
            Groupbox1.Location = New Point(15, 15)

            Dim combo1 As New ComboBox
            Dim txtQBComputerName As New TextBox
            Dim txtQBCompanyName As New TextBox
            Dim txtQBVersionNumber As New TextBox

            Dim button1 As New Button


            Dim xmldoc As New Xml.XmlDocument()
            Try
                Dim aRequestProcessor As New RequestProcessor()
                ' Queries the server list again, separately from ServerConnectLocal.
                xmldoc.LoadXml(aRequestProcessor.POSServers(False))
            Catch ex As Exception
                MsgBox("Server Load failed, reason: " & ex.Message)
                Try
                    W32Process.Kill()
                Catch
                End Try
                ServerSelectDialog = False
                Exit Function
            End Try

            Try
                ' Finds POSServer elements at any depth, unlike the fixed path used in
                ' ServerConnectLocal.
                Dim myServers As Xml.XmlNodeList = xmldoc.GetElementsByTagName("POSServer")
                Dim strServerEntry As String
                For i As Integer = 0 To myServers.Count - 1

                    strServerEntry = ""
                    ' Entry text is "SERVER: x     COMPANY NAME: y     POS VERSION: z".
                    ' button1_Click strips these exact labels, so any change here must be made
                    ' there too. The order of the child nodes decides the order of the parts.
                    For Each ServerField As Xml.XmlNode In myServers.Item(i).ChildNodes
                        Select Case ServerField.Name
                            Case "ServerName"
                                strServerEntry = "SERVER: " & ServerField.InnerText
                            Case "CompanyName"
                                strServerEntry &= "     COMPANY NAME: " & ServerField.InnerText
                            Case "Version"
                                strServerEntry &= "     POS VERSION: " & ServerField.InnerText
                        End Select
                    Next

                    ' If parsing throws partway, the servers added so far stay in the list and the
                    ' dialog is still shown.
                    combo1.Items.Add(strServerEntry)

                Next
            Catch ex As Exception
                MsgBox("Unable to parse servers: " & ex.Message)
            End Try

            Try
                combo1.Size = New Size(510, 25)
                combo1.Location = New Point(25, 30)
                combo1.Name = "combo1"
                Groupbox1.Controls.Add(combo1)
                SelectServerDialog.Controls.Add(Groupbox1)

                button1.Size = New Size(67, 23)
                button1.Anchor = Windows.Forms.AnchorStyles.Left Or Windows.Forms.AnchorStyles.Top
                ' Placed from the form size: 600 - 90 = 510 across and 180 - 67 = 113 down.
                button1.Location = New Point(SelectServerDialog.Width - 90, SelectServerDialog.Height - 67)
                button1.Name = "button1"
                button1.Text = "OK"
                button1.Visible = True

                SelectServerDialog.Controls.Add(button1)
            Catch ex As Exception
                MsgBox("unable to draw form: " & ex.Message)
            End Try

            Try
                ' Hidden boxes carry the choice from the click handler back to the waiting code.
                ' Their Names must match the lookups in button1_Click.
                txtQBComputerName.Visible = False
                txtQBComputerName.Location = New Point(1, 1)
                txtQBComputerName.Name = "txtQBComputerName"
                SelectServerDialog.Controls.Add(txtQBComputerName)

                txtQBCompanyName.Visible = False
                txtQBCompanyName.Location = New Point(2, 2)
                txtQBCompanyName.Name = "txtQBCompanyName"
                SelectServerDialog.Controls.Add(txtQBCompanyName)

                txtQBVersionNumber.Visible = False
                txtQBVersionNumber.Location = New Point(3, 3)
                txtQBVersionNumber.Name = "txtQBVersionNumber"
                SelectServerDialog.Controls.Add(txtQBVersionNumber)

                ' The handlers are instance methods, so they set the Finished of this same object
                ' that the loop below checks.
                AddHandler button1.Click, AddressOf button1_Click
                AddHandler SelectServerDialog.FormClosing, AddressOf Form_FormClosing

            Catch ex As Exception
                MsgBox("unable to load choices: " & ex.Message)
            End Try

            Try
                W32Process.Kill()
            Catch ex As Exception
            End Try

            Try
                ' Reset so a True left over from an earlier run does not skip the wait.
                Me.Finished = False
                ' Show returns at once, so the wait is done by the DoEvents loop below.
                SelectServerDialog.Show()
                SelectServerDialog.Refresh()
                ' Keeps the dialog responsive while this method waits. button1_Click or
                ' Form_FormClosing sets Finished.
                Do Until Me.Finished = True
                    System.Windows.Forms.Application.DoEvents()
                Loop

                ' Read after the handler has filled the boxes; after a close without OK they still
                ' hold "".
                QBPOSComputerName = txtQBComputerName.Text
                QBPOSCompanyName = txtQBCompanyName.Text
                QBPOSVersion = txtQBVersionNumber.Text

                ServerSelectDialog = True
            Catch ex As Exception
                MsgBox("Problem loading data: " & ex.Message)
                ServerSelectDialog = False
            End Try

        End Function

        ''' <summary>
        ''' Finds its controls by Name through the sender's parent form, so the button must stay a
        ''' direct child of the form. Example: "SERVER: POS1     COMPANY NAME: Shop     POS VERSION:
        ''' 11" becomes "POS1~Shop~11" and splits into "POS1", "Shop" and "11".
        ''' </summary>
        Private Sub button1_Click(ByVal sender As Object, ByVal e As EventArgs)

            Dim myButton As Button = CType(sender, Button)
            Dim myForm As Form = CType(myButton.Parent, Form)
            Dim theCombo As ComboBox = CType(myForm.Controls("Groupbox1").Controls("combo1"), ComboBox)
            Dim txtQBComputerName As TextBox = CType(myForm.Controls("txtQBComputerName"), TextBox)
            Dim txtQBCompanyName As TextBox = CType(myForm.Controls("txtQBCompanyName"), TextBox)
            Dim txtQBVersionNumber As TextBox = CType(myForm.Controls("txtQBVersionNumber"), TextBox)

            ' The combo keeps its default editable style, so typed text also reaches the parsing
            ' below, not only entries from the list.
            If theCombo.Text <> "" Then
                Dim strArryServer() As String
                Dim strServer As String = theCombo.Text
                strServer = Replace(strServer, "SERVER: ", "", 1, -1, CompareMethod.Binary)
                strServer = Replace(strServer, "     COMPANY NAME: ", "~", 1, -1, CompareMethod.Binary)
                strServer = Replace(strServer, "     POS VERSION: ", "~", 1, -1, CompareMethod.Binary)
                strArryServer = strServer.Split("~"c)

                txtQBComputerName.Text = strArryServer(0)
                txtQBCompanyName.Text = strArryServer(1)
                txtQBVersionNumber.Text = strArryServer(2)

                myForm.Hide()
                theCombo.Dispose()
                myButton.Dispose()
                myForm.Dispose()
                ' Set last, after the values are written, so the waiting loop never reads
                ' half-filled boxes.
                Finished = True
            Else
                MsgBox("Please select a POS server from the drop down.")
            End If

        End Sub

        Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            ' Ends the wait without writing the boxes, so ServerSelectDialog hands back empty
            ' strings.
            Finished = True
        End Sub

    End Class

End Namespace
