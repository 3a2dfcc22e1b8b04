' Wraps one point-of-sale XML request processor for a caller that sends queries over a single
' session. The constructor opens the connection, then Connect sets ConStr (directly or from three
' parts) and calls BeginSession, which stores the ticket used by both query methods; Close ends
' any open session and then closes the connection. The ConnectionString setter also splits the
' string into the server, company file and version read by the properties. Failures surface as
' message boxes or debug output, never as exceptions to the caller.
Imports Interop.QBPOSXMLRPLIB

Namespace QBPOS

    Public Class QBPOSCommunication

        ''' <summary>
        ''' One processor shared by every method here; it is opened in New and closed only by Close.
        ''' </summary>
        Private qbposXMLRP As New RequestProcessor()
        Protected SessionTicket As String
        Protected ConStr As String

        Protected _SessionOpen As Boolean = False
        Protected _Connected As Boolean = False
        Protected _Server As String = ""
        Protected _CompanyFile As String = ""
        Protected _Version As Byte = 0

        Private Const cAppID As String = "YOUR_APP_ID"
        Private Const cAppName As String = "SytaTec"

        ''' <summary>
        ''' Returns an empty XmlDocument with no DocumentElement when the request or the parse
        ''' fails, so callers must check for that instead of catching an exception.
        ''' </summary>
        Public Function ReturnQueryResponse(xmlQ As String) As Xml.XmlDocument

            Dim respXML As New Xml.XmlDocument
            Dim resp As String = Nothing
            Try
                resp = qbposXMLRP.ProcessRequest(SessionTicket, xmlQ)
                respXML.LoadXml(resp)
            Catch ex As Exception
                ' resp is still Nothing here if ProcessRequest itself threw; it holds the raw text
                ' if only LoadXml failed.
                Debug.Print(ex.Message & "VALUE:" & resp)
            End Try

            Return respXML

        End Function

        ''' <summary>
        ''' Same request path as ReturnQueryResponse but returns the raw text, or "" on failure.
        ''' </summary>
        Public Function ReturnQueryResponseString(xmlQ As String) As String

            Dim respStr As String = ""
            Try
                respStr = qbposXMLRP.ProcessRequest(SessionTicket, xmlQ)
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try

            Return respStr

        End Function

        ''' <summary>
        ''' An empty cs keeps the current ConStr. The result is True whatever BeginSession does;
        ''' Connected shows whether a session actually started.
        ''' </summary>
        Public Function Connect(ByVal cs As String) As Boolean
            If cs <> "" Then ConnectionString = cs
            BeginSession()
            Return True
        End Function

        ''' <summary>
        ''' Example: ("POS1", "Shop", "11") builds "Computer Name=POS1;Company
        ''' Data=Shop;Version=11", which the ConnectionString setter splits back into the three
        ''' properties.
        ''' </summary>
        Public Function Connect(ByVal ComputerName As String, ByVal CompanyName As String, ByVal VersionNumber As String) As Boolean
            '   Computer Name={Computers Name};Company Data={Company Name};Version={Version Number}
            Dim cs As String = ""
            If ComputerName <> "" Then cs = "Computer Name=" & ComputerName
            If CompanyName <> "" Then cs &= ";Company Data=" & CompanyName
            If VersionNumber <> "" Then cs &= ";Version=" & VersionNumber
            If cs <> "" Then ConnectionString = cs
            BeginSession()
            Return True
        End Function

        Private Function getServers() As String
            Dim aRequestProcessor As New RequestProcessor()
            Return aRequestProcessor.POSServers(False)
        End Function

        ''' <summary>
        ''' Uses whatever ConStr holds at the time, after ending a session that is still open. The
        ''' ticket is reused by every request until EndSession.
        ''' </summary>
        Public Sub BeginSession()
            Try
                If _SessionOpen Then EndSession()
                SessionTicket = qbposXMLRP.BeginSession(ConStr)
                ' Both flags are set only when BeginSession returned a ticket without throwing.
                _Connected = True
                _SessionOpen = True
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Connected starts False and becomes True only in BeginSession, even if OpenConnection
        ''' succeeded.
        ''' </summary>
        Public Sub New()
            Try
                qbposXMLRP.OpenConnection(cAppID, cAppName)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Me.Connected = False
        End Sub

        Public Sub EndSession()
            Try
                qbposXMLRP.EndSession(SessionTicket)
                ' The flag stays True if EndSession throws, so a later BeginSession or Close will
                ' try to end it again.
                _SessionOpen = False
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        Public Sub Close()
            Try
                If _SessionOpen Then
                    EndSession()
                End If
                ' The session is ended first so that it is closed on the connection it was begun
                ' on.
                qbposXMLRP.CloseConnection()
                _Connected = False
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Sub

        Public Property ConnectionString() As String
            Get
                Return ConStr
            End Get
            Set(ByVal Value As String)
                ConStr = Value
                ' Parts are read by position: "Computer Name=POS1;Company Data=Shop;Version=11"
                ' gives _Server "POS1", _CompanyFile "Shop" and _Version 11. The value needs at
                ' least three parts and a version from 0 to 255, otherwise the setter throws after
                ' ConStr has already been stored.
                Dim parts As String() = Value.Split(";"c)
                _Server = parts(0).Replace("Computer Name=", "")
                _CompanyFile = parts(1).Replace("Company Data=", "")
                _Version = Convert.ToByte(parts(2).Replace("Version=", ""))
            End Set
        End Property

        ''' <summary>
        ''' The setters of this and the next properties are private, so only this class changes
        ''' these values.
        ''' </summary>
        Public Property Connected() As Boolean
            Get
                Return _Connected
            End Get
            Private Set(ByVal Value As Boolean)
                _Connected = Value
            End Set
        End Property

        Public Property server() As String
            Get
                Return _Server
            End Get
            Private Set(ByVal Value As String)
                _Server = Value
            End Set
        End Property

        Public Property CompanyFile() As String
            Get
                Return _CompanyFile
            End Get
            Private Set(ByVal Value As String)
                _CompanyFile = Value
            End Set
        End Property

        Public Property Version() As Byte
            Get
                Return _Version
            End Get
            Private Set(ByVal Value As Byte)
                _Version = Value
            End Set
        End Property

    End Class

End Namespace
