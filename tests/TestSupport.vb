' The tests share the data folder and the stand-in's data file, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module TestSupport

    ''' <summary>The title that MsgBox gives its box: the calling program's name.</summary>
    Public Const MessageTitle As String = "SytaTec"

    Public ReadOnly ConfigFile As String = AppDataPath & "HandHeld.config"

    ''' <summary>Empties the data folder and, unless asked not to, writes a fresh HandHeld.config.</summary>
    Public Sub ResetDataFolder(Optional ByVal createConfig As Boolean = True)
        If Directory.Exists(AppDataPath) Then Directory.Delete(AppDataPath, True)
        If createConfig Then ValidateAppConfig(AppDataPath, "HandHeld.config")
    End Sub

    ''' <summary>
    ''' Points the stand-in at a data file of three computers: POS1, BACKOFFICE and this one, which
    ''' serves an older and a newer company.
    ''' </summary>
    Public Sub WriteServers()
        Dim file As String = Path.Combine(Path.GetTempPath(), "SytaTec.Tests.POSData.xml")
        Dim servers As New Xml.Linq.XElement("POSServers",
            Server("POS1", "Store", "11", 1001, 1002),
            Server("BACKOFFICE", "Warehouse", "10"),
            Server(Environment.MachineName, "Old Books", "9"),
            Server(Environment.MachineName, "Local Store", "12", 3001))
        servers.Save(file)
        Environment.SetEnvironmentVariable("QBPOSXMLRP_DATA", file)
    End Sub

    Private Function Server(ByVal name As String, ByVal company As String, ByVal version As String, ByVal ParamArray listIDs As Integer()) As Xml.Linq.XElement
        Return New Xml.Linq.XElement("POSServer",
            New Xml.Linq.XElement("ServerName", name),
            New Xml.Linq.XElement("CompanyName", company),
            New Xml.Linq.XElement("Version", version),
            listIDs.Select(Function(id) New Xml.Linq.XElement("ItemInventoryRet", New Xml.Linq.XElement("ListID", id))))
    End Function

    ''' <summary>
    ''' Once a visible form with this title shows, hands it to the step. The timer ticks in whatever
    ''' message loop the code under test runs: a modal form, a MsgBox or a DoEvents loop.
    ''' </summary>
    Public Sub WhenShown(ByVal title As String, ByVal [step] As Action(Of Form))
        Dim wait As New Timer With {.Interval = 50}
        AddHandler wait.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
                If shown Is Nothing Then Return
                wait.Dispose()
                [step](shown)
            End Sub
        wait.Start()
    End Sub

    ''' <summary>Clicks the button with this caption once the form with this title shows.</summary>
    Public Sub Answer(ByVal title As String, ByVal caption As String)
        WhenShown(title, Sub(f) Click(f, caption))
    End Sub

    Public Sub Click(ByVal parent As Control, ByVal caption As String)
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = caption Then
                CType(child, Button).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No button " & caption & " on " & parent.Text)
    End Sub

End Module
