' Stand-in for the POS vendor's COM request processor (Interop.QBPOSXMLRPLIB.RequestProcessor),
' which cannot be had here. It serves the POS servers, companies and inventory items of the XML
' data file named by the environment variable QBPOSXMLRP_DATA:
' <POSServers><POSServer><ServerName/><CompanyName/><Version/><ItemInventoryRet/>...</POSServer>...</POSServers>
Imports System.Xml

''' <summary>
''' Serves POS data from the XML file named by QBPOSXMLRP_DATA, which is read again on each
''' POSServers or BeginSession call. OpenConnection must come first, or BeginSession throws. A
''' session's ticket keeps the server element loaded when it began, so later edits to the file do
''' not reach that session. ProcessRequest reads items from that element, each EndSession drops one
''' ticket, and CloseConnection drops them all.
''' </summary>
Public Class RequestProcessor

    Private connectionOpen As Boolean = False
    Private ReadOnly sessions As New Dictionary(Of String, XmlElement)

    Public Sub OpenConnection(ByVal appID As String, ByVal appName As String)
        connectionOpen = True
    End Sub

    Public Sub CloseConnection()
        sessions.Clear()
        connectionOpen = False
    End Sub

    ''' <summary>
    ''' Lists the data file's servers without their items and without an XML declaration. The
    ''' argument is not used by the stand-in.
    ''' </summary>
    Public Function POSServers(ByVal searchOption As Boolean) As String
        Dim result As New XmlDocument()
        Dim root As XmlNode = result.AppendChild(result.CreateElement("POSServers"))
        For Each server As XmlElement In LoadServers()
            Dim entry As XmlNode = root.AppendChild(result.CreateElement("POSServer"))
            For Each name As String In {"ServerName", "CompanyName", "Version"}
                entry.AppendChild(result.CreateElement(name)).InnerText = Field(server, name)
            Next
        Next
        Return result.OuterXml
    End Function

    ''' <summary>
    ''' Takes "Computer Name=x;Company Data=y;Version=z"; an empty version matches any.
    ''' </summary>
    Public Function BeginSession(ByVal connectionString As String) As String
        If Not connectionOpen Then Throw New InvalidOperationException("No connection is open.")
        Dim parts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each part As String In ("" & connectionString).Split(";"c)
            Dim pair As String() = part.Split(New Char() {"="c}, 2)
            If pair.Length = 2 Then parts(pair(0).Trim()) = pair(1).Trim()
        Next
        Dim computer As String = "", company As String = "", version As String = ""
        parts.TryGetValue("Computer Name", computer)
        parts.TryGetValue("Company Data", company)
        parts.TryGetValue("Version", version)

        For Each server As XmlElement In LoadServers()
            If String.Equals(Field(server, "ServerName"), computer, StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(Field(server, "CompanyName"), company, StringComparison.OrdinalIgnoreCase) AndAlso
               (version = "" OrElse Field(server, "Version") = version) Then
                Dim ticket As String = Guid.NewGuid().ToString()
                sessions.Add(ticket, server)
                Return ticket
            End If
        Next
        Throw New InvalidOperationException(String.Format("Could not open company '{0}' on POS server '{1}'.", company, computer))
    End Function

    Public Sub EndSession(ByVal ticket As String)
        If ticket Is Nothing OrElse Not sessions.Remove(ticket) Then Throw New InvalidOperationException("The session ticket is not valid.")
    End Sub

    ''' <summary>
    ''' Answers each request under QBPOSXML (or its QBPOSXMLMsgsRq) with its Rs element. Only
    ''' ItemInventoryQueryRq is known: it returns the session company's items, at most MaxReturned.
    ''' </summary>
    Public Function ProcessRequest(ByVal ticket As String, ByVal request As String) As String
        Dim server As XmlElement = Nothing
        If ticket Is Nothing OrElse Not sessions.TryGetValue(ticket, server) Then Throw New InvalidOperationException("The session ticket is not valid.")

        Dim reply As New XmlDocument()
        reply.AppendChild(reply.CreateXmlDeclaration("1.0", Nothing, Nothing))
        Dim messages As XmlElement = reply.AppendChild(reply.CreateElement("QBPOSXML")).AppendChild(reply.CreateElement("QBPOSXMLMsgsRs"))

        Dim query As New XmlDocument()
        query.XmlResolver = Nothing
        Try
            query.LoadXml(request)
        Catch ex As XmlException
            SetStatus(messages, "Error", "The request could not be read: " & ex.Message)
            Return reply.OuterXml
        End Try

        Dim container As XmlNode = query.DocumentElement
        If container("QBPOSXMLMsgsRq") IsNot Nothing Then container = container("QBPOSXMLMsgsRq")
        Dim requests As XmlNodeList = container.SelectNodes("*")
        If requests.Count = 0 Then SetStatus(messages, "Error", "The request holds no query.")

        For Each rq As XmlElement In requests
            Dim rs As XmlElement = messages.AppendChild(reply.CreateElement(If(rq.Name.EndsWith("Rq"), rq.Name.Substring(0, rq.Name.Length - 2), rq.Name) & "Rs"))
            Dim maxReturned As Integer = Integer.MaxValue
            If rq.Name <> "ItemInventoryQueryRq" Then
                SetStatus(rs, "Error", rq.Name & " is not a known request.")
            ElseIf rq("MaxReturned") IsNot Nothing AndAlso Not Integer.TryParse(rq("MaxReturned").InnerText, maxReturned) Then
                SetStatus(rs, "Error", "MaxReturned is not a number.")
            Else
                SetStatus(rs, "Info", "Status OK")
                For Each item As XmlNode In server.SelectNodes("ItemInventoryRet")
                    If rs.ChildNodes.Count >= maxReturned Then Exit For
                    rs.AppendChild(reply.ImportNode(item, True))
                Next
            End If
        Next
        Return reply.OuterXml
    End Function

    Private Shared Function LoadServers() As XmlNodeList
        Dim path As String = Environment.GetEnvironmentVariable("QBPOSXMLRP_DATA")
        If String.IsNullOrEmpty(path) Then Throw New InvalidOperationException("QBPOSXMLRP_DATA does not name a POS data file.")
        Dim data As New XmlDocument()
        data.XmlResolver = Nothing
        data.Load(path)
        Return data.SelectNodes("/POSServers/POSServer")
    End Function

    Private Shared Function Field(ByVal server As XmlElement, ByVal name As String) As String
        If server(name) Is Nothing Then Return ""
        Return server(name).InnerText.Trim()
    End Function

    Private Shared Sub SetStatus(ByVal element As XmlElement, ByVal severity As String, ByVal message As String)
        element.SetAttribute("statusSeverity", severity)
        element.SetAttribute("statusMessage", message)
    End Sub

End Class
