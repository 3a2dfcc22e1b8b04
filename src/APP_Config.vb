' Stores application settings in an XML file under the shared application-data folder, with one
' element per setting beneath an ApplicationConfiguration root. ValidateAppConfig should run
' first. It creates the folder and file when they are absent, and rebuilds the file when any
' setting in the default list is missing. The rebuild renames the current file to an "Old" copy
' and writes a new one in GetConfigDefaults order, carrying each value over from that copy or
' falling back to its default. getAppSetting and setAppSetting then read or rewrite single values,
' logging failures instead of raising them.
Imports System.Xml
Imports System.IO

Module APP_Config


    ''' <summary>
    ''' Ends with a backslash because file names are joined to it by plain concatenation.
    ''' </summary>
    Public AppDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\AlroLor\HandHeld\"

    Private AppSettingconfigFilepath As String = AppDataPath & "HandHeld.config"

    ''' <summary>
    ''' Replaces the text of the first element with this tag name and rewrites the whole file. If no
    ''' such element exists, Item(0) is Nothing, so the assignment throws, the error is logged and
    ''' the file is left unchanged.
    ''' </summary>
    Public Sub setAppSetting(ByVal name As String, ByVal value As String)
        Dim doc As XmlDocument
        Dim cnf As XmlNodeList
        Try
            doc = New XmlDocument()
            doc.XmlResolver = Nothing
            ' Keeps the existing indentation on save, so the file keeps the layout
            ' CreateConfigFile gave it.
            doc.PreserveWhitespace = True
            Using fs As New FileStream(AppSettingconfigFilepath, FileMode.Open, FileAccess.Read)
                doc.Load(fs)
            End Using

            cnf = doc.GetElementsByTagName(name)
            cnf.Item(0).InnerText = value

            ' Truncate empties the file first, so a shorter document leaves no stale trailing
            ' bytes.
            Using fs As New FileStream(AppSettingconfigFilepath, FileMode.Truncate, FileAccess.Write)
                doc.Save(fs)
            End Using

        Catch e As Exception
            Call WriteErrorLog(String.Format(" --- App_Config.setAppSetting({1}) --- {0}", e.Message, name), "Info")
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string when the file is missing or unreadable or has no such element, so a
    ''' blank setting looks the same as a failed read.
    ''' </summary>
    Public Function getAppSetting(ByVal name As String) As String
        Dim result As String = String.Empty
        Try
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            Using fs As New FileStream(AppSettingconfigFilepath, FileMode.Open, FileAccess.Read)
                doc.Load(fs)
            End Using
            Dim cnf As XmlNodeList = doc.GetElementsByTagName(name)
            result = cnf.Item(0).InnerText
        Catch e As Exception
            Call WriteErrorLog(String.Format(" --- App_Config.getAppSetting({1}) --- {0}", e.Message, name), "Info")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Reads from the backup beside the path: HandHeld.config becomes HandHeldOld.config. Any
    ''' failure, including a missing backup or element, yields PassBackIfNull.
    ''' </summary>
    Private Function getOldAppSetting(ByVal name As String, ByVal PassBackIfNull As String, ByVal configFilepath As String) As String
        Dim result As String = String.Empty
        Try
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(configFilepath.Replace(".config", "Old.config"))

            Dim cnf As XmlNodeList = doc.GetElementsByTagName(name)
            result = cnf.Item(0).InnerText
        Catch e As Exception
            result = PassBackIfNull
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reading InnerText throws when Item(0) is Nothing, so a missing element and a failed load
    ''' both return False.
    ''' </summary>
    Private Function getAppSettingExists(ByVal name As String, ByVal configFilepath As String) As Boolean
        Dim result As String = String.Empty
        Try
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.Load(configFilepath)

            Dim cnf As XmlNodeList = doc.GetElementsByTagName(name)
            result = cnf.Item(0).InnerText
            Return True
        Catch e As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' configDirPath must end with a separator. Returns False only when a file-system call throws.
    ''' </summary>
    Public Function ValidateAppConfig(ByVal configDirPath As String, ByVal configFileName As String) As Boolean
        Try
            If Not My.Computer.FileSystem.DirectoryExists(configDirPath) Then
                My.Computer.FileSystem.CreateDirectory(configDirPath)
            End If

            If Not My.Computer.FileSystem.FileExists(configDirPath & configFileName) Then
                CreateConfigFile(configDirPath & configFileName)
            Else
                Dim updateConfig As Boolean = False
                ' One missing non-comment setting is enough to force a rebuild, so the loop stops
                ' at the first one it finds.
                For Each confTmp As ConfigDefault In GetConfigDefaults()
                    If (Not confTmp.IsComment) Then
                        If (Not getAppSettingExists(confTmp.ConfigName, configDirPath & configFileName)) Then
                            updateConfig = True
                            Exit For
                        End If
                    End If
                Next

                If (updateConfig) Then
                    ' The earlier backup is deleted first, because RenameFile fails when the
                    ' target name already exists.
                    If My.Computer.FileSystem.FileExists(configDirPath & configFileName.Replace(".config", "Old.config")) Then
                        My.Computer.FileSystem.DeleteFile(configDirPath & configFileName.Replace(".config", "Old.config"))
                    End If
                    ' RenameFile takes only the new name, so the backup stays in configDirPath.
                    My.Computer.FileSystem.RenameFile(configDirPath & configFileName, configFileName.Replace(".config", "Old.config"))
                    Call CreateConfigFile(configDirPath & configFileName)
                End If

            End If
            Return True
        Catch e As Exception
            Call WriteErrorLog(" --- App_Config.ValidateAppConfig() --- " & e.Message, "Info")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites the file at the path. Values come from the Old backup through getOldAppSetting,
    ''' so existing settings survive a rebuild and only new ones get their defaults.
    ''' </summary>
    Private Sub CreateConfigFile(ByVal configFilepath As String)
        Try
            ' With no encoding given, the writer uses UTF-8 and omits the encoding from the
            ' declaration.
            Dim xmlWriter As New Xml.XmlTextWriter(configFilepath, Nothing)

            ' Use automatic indentation for readable XML
            xmlWriter.Formatting = Xml.Formatting.Indented

            ' Start the document with the XML declaration
            xmlWriter.WriteStartDocument()

            ' Start the ApplicationConfiguration element
            xmlWriter.WriteStartElement("ApplicationConfiguration")


            For Each confTmp As ConfigDefault In GetConfigDefaults()
                If (confTmp.IsComment) Then
                    xmlWriter.WriteComment(confTmp.ConfigName)
                Else
                    xmlWriter.WriteElementString(confTmp.ConfigName, getOldAppSetting(confTmp.ConfigName, confTmp.DefaultValue, configFilepath))
                End If
            Next



            ' End the ApplicationConfiguration element
            xmlWriter.WriteEndElement()

            ' End the Document
            xmlWriter.WriteEndDocument()

            ' Close the XML Writer
            xmlWriter.Close()
        Catch e As Exception
            Call WriteErrorLog(" --- App_Config.CreateConfigFile() --- " & e.Message, "Info")
        End Try
    End Sub

    ''' <summary>
    ''' The order of this list sets the file layout. Entries flagged as comments become XML section
    ''' headings and are skipped by the existence check.
    ''' </summary>
    Private Function GetConfigDefaults() As ConfigDefaultList
        Dim _ComPort As String = "COM6"
        Dim _BaudRate As String = "115200"
        Dim _DataBits As String = "8"
        Dim _StopBits As String = "1"
        Dim _Parity As String = "0"

        Dim _RetryTimes As String = "2"

        Dim list As New ConfigDefaultList
        list.Add(New ConfigDefault("POS Connection Settings", "", True))
        list.Add(New ConfigDefault("ComputerName", String.Empty, False))
        list.Add(New ConfigDefault("CompanyName", String.Empty, False))
        list.Add(New ConfigDefault("VersionNumber", String.Empty, False))
        list.Add(New ConfigDefault("Com Port Communication Settings", "", True))
        list.Add(New ConfigDefault("PortName", _ComPort, False))
        list.Add(New ConfigDefault("BaudRate", _BaudRate, False))
        list.Add(New ConfigDefault("DataBits", _DataBits, False))
        list.Add(New ConfigDefault("StopBits", _StopBits, False))
        list.Add(New ConfigDefault("Parity", _Parity, False))
        list.Add(New ConfigDefault("Application Settings", "", True))
        list.Add(New ConfigDefault("FirstRun", True, False))
        list.Add(New ConfigDefault("FailedFunctionRetryTimes", _RetryTimes, False))
        list.Add(New ConfigDefault("SearchUOMAltVendors", True, False))
        list.Add(New ConfigDefault("ValidateChecksums", True, False))
        list.Add(New ConfigDefault("LoadInventoryOnLoad", True, False))
        list.Add(New ConfigDefault("UseUnrecognizedScans", True, False))
        list.Add(New ConfigDefault("unrecognizedScanItemNumber", 0, False))
        list.Add(New ConfigDefault("UseOverflowVoucher", True, False))
        Return list
    End Function
End Module
