Module Globals
    ''' <summary>
    ''' Starts False, and nothing in this module sets it.
    ''' </summary>
    Public LicenceIsValid As Boolean = False

    ''' <summary>
    ''' TO BE ABLE TO WRITE APP ERRORS/EXCEPTION DETAILS TO ERROR LOG
    ''' </summary>
    Public Sub WriteErrorLog(ByVal LogMessage As String, Optional ByVal LogSeverity As String = "Info")

        ' Null or empty messages are dropped before any file access.
        If (String.IsNullOrEmpty(LogMessage)) Then Exit Sub

        'http://msdn.microsoft.com/en-us/library/ty75fc2s%28v=VS.100%29.aspx
        'http://msdn.microsoft.com/en-us/library/ty75fc2s%28VS.80%29.aspx
        'Formats s into the the string passed in, replacing format items with the following parameters.

        'Adding in the current thread to the message
        LogMessage = String.Format("THREAD({0}) {1}", GetThreadID, LogMessage)

        WriteLocalLog(LogMessage, LogSeverity)

    End Sub

    ''' <summary>
    ''' Every failure here is swallowed, so logging never throws to the caller and a failed write
    ''' goes unreported.
    ''' </summary>
    Private Sub WriteLocalLog(ByVal LogMessage As String, Optional ByVal LogSeverity As String = "Info")

        Try

            'Our error file name
            Dim strFile As String = String.Format("SytaTec.{0}.{1:0000}-{2:00}-{3:00}.txt", GetAssemblyVersion, Now.Year, Now.Month, Now.Day)

            'Our error directory: the common application data path
            Dim strDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\AlroLor\HandHeld\"

            ' The directory ends in a backslash, so plain joining works. Version and zero-padded
            ' date in the name give each version and day its own file, appended one CRLF line per
            ' entry.
            Dim strFullName As String = String.Format("{0}{1}", strDir, strFile)

            'If directory does not exist, create it
            If Not My.Computer.FileSystem.DirectoryExists(strDir) Then My.Computer.FileSystem.CreateDirectory(strDir)

            'write to error log
            My.Computer.FileSystem.WriteAllText(strFullName, String.Format("{0} --- {1} --- {2}{3}", Now.ToString, LogSeverity.ToUpper, LogMessage, vbCrLf), True)

        Catch
            'nothing to do if we get an error
        End Try


    End Sub

    ''' <summary>
    ''' Returning the version number for the current executing assembly i.e 1.0.1.1
    ''' </summary>
    Private Function GetAssemblyVersion() As String
        ' Static keeps the value across calls, so reflection only runs until a non-empty version
        ' is cached.
        Static myAsmVersion As String
        'Note, when you install via Windows Installer, Microsoft updates the version number to match that of the installer package, NOT the inner assembly. 
        'So the file version will generally be wrong

        If String.IsNullOrEmpty(myAsmVersion) Then myAsmVersion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        Return myAsmVersion
    End Function

    Private Function GetThreadID() As String

        Return System.Threading.Thread.CurrentThread.ManagedThreadId.ToString

    End Function

End Module
