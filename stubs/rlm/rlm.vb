' Stand-in for the RLM licence server program rlm.exe, for its service registration alone: it
' serves no licences. The service record is the file rlm.service beside this program. Success
' prints nothing; every failure prints one line, as DalroRel expects.
Imports System.IO

Module Rlm
    Function Main(ByVal args As String()) As Integer
        ' DalroRel starts this program by a path with a backslash, which Mono keeps as it is given.
        Dim sProgram As String = Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar)
        Dim sRecord As String = Path.Combine(Path.GetDirectoryName(sProgram), "rlm.service")
        Dim sAction As String = "", sOptions As String = "", sLog As String = ""
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i)
                Case "-install_service", "-delete_service"
                    sAction = args(i)
                Case "-nows"
                    sOptions &= " -nows"
                Case "-ws", "-dlog"
                    If i + 1 = args.Length Then Return Fail(args(i) & " needs a value")
                    i += 1
                    If args(i - 1) = "-ws" Then sOptions &= " -ws " & args(i) Else sLog = args(i)
                Case Else
                    Return Fail("unknown option " & args(i))
            End Select
            i += 1
        End While

        If sAction = "-install_service" Then
            If File.Exists(sRecord) Then Return Fail("the service is already installed")
            sOptions = "installed with" & sOptions & If(sLog = "", "", " -dlog " & sLog)
            File.WriteAllText(sRecord, sOptions)
            ' A leading + asks for the log to be appended to.
            If sLog <> "" Then File.AppendAllText(sLog.TrimStart("+"c), Date.Now.ToString("s") & " service " & sOptions & Environment.NewLine)
        ElseIf sAction = "-delete_service" Then
            If Not File.Exists(sRecord) Then Return Fail("the service is not installed")
            File.Delete(sRecord)
        Else
            Return Fail("no -install_service or -delete_service given")
        End If
        Return 0
    End Function

    Private Function Fail(ByVal sMessage As String) As Integer
        Console.WriteLine("rlm: " & sMessage)
        Return 1
    End Function
End Module
