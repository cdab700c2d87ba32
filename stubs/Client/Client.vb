' Stand-in for the client program that cp20c manages (cp20c.node.exe running cp20c.node.js, outside code).
' It skips the script path and does the work of each action the manager calls:
'   -settings                  the INI it uses, then key=value of its [settings]
'   -profiles                  the INI's section names
'   -test -server S -locid L -password P   asks server S over HTTP and prints the answer
'   -installgs PATH            puts a Ghostscript installer stand-in at PATH (this program, which run with /S
'                              records gspath in [settings]); nothing is downloaded here
'   (none), -service, -profile NAME        run mode: see RunClient
Module Client
    ReadOnly UserDataPath As String = IO.Path.Combine(Environment.GetEnvironmentVariable("APPDATA"), "TORNERIO", "cp20c")
    ReadOnly IniFile As String = IO.Path.Combine(UserDataPath, "cp20c.ini")
    ReadOnly PidFile As String = IO.Path.Combine(UserDataPath, "cp20c.pid")
    ReadOnly DieFile As String = IO.Path.Combine(UserDataPath, "cp20c.die")

    Function Main(args As String()) As Integer
        If args.Length > 0 AndAlso args(0) = "/S" Then
            WriteSetting("gspath", IO.Directory.CreateDirectory(IO.Path.Combine(UserDataPath, "gs")).FullName)
            Return 0
        End If
        Dim action As String = If(args.Length > 1, args(1), "")
        Select Case action
            Case "-settings"
                Console.WriteLine(IniFile)
                For Each key As String In {"server", "locid", "password", "nossl", "logdetail", "gspath"}
                    Console.WriteLine(key & "=" & ReadSetting("settings", key))
                Next
            Case "-profiles"
                For Each section As String In Sections()
                    Console.WriteLine(section)
                Next
            Case "-test"
                Dim answer As String = ""
                If Not AskServer(ArgAfter(args, "-server"), ArgAfter(args, "-locid"), ArgAfter(args, "-password"), answer) Then
                    Console.Error.WriteLine(answer)
                    Return 1
                End If
                Console.WriteLine(answer)
            Case "-installgs"
                IO.File.Copy(Reflection.Assembly.GetExecutingAssembly().Location, args(2), True)
            Case Else
                RunClient(args)
        End Select
        Return 0
    End Function

    Function ArgAfter(args As String(), name As String) As String
        Dim i As Integer = Array.IndexOf(args, name)
        Return If(i >= 0 AndAlso i < args.Length - 1, args(i + 1), "")
    End Function

    ' Gives the server's answer, or why it failed, in answer.
    Function AskServer(server As String, locid As String, password As String, ByRef answer As String) As Boolean
        Try
            Using web As New Net.WebClient()
                web.Credentials = New Net.NetworkCredential(locid, password)
                answer = "Server " & server & " answered: " & web.DownloadString(server)
                Return True
            End Using
        Catch ex As Exception
            answer = "Server " & server & " failed: " & ex.Message
            Return False
        End Try
    End Function

    ' Run mode: the process keeps its line in PidFile and logs into LogFolder (the all-users folder as a
    ' service), asking its profile's server now and then. The first process starts one "-profile NAME"
    ' process for each other profile. Each ends, removing its line, when DieFile appears or its first
    ' process is gone (a stopped service).
    Sub RunClient(args As String())
        Dim service As Boolean = args.Contains("-service")
        Dim profile As String = ArgAfter(args, "-profile")
        Dim logFolder As String = IO.Path.Combine(UserDataPath, "logs")
        If service Then logFolder = IO.Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "TORNERIO", "cp20c", "logs")
        IO.Directory.CreateDirectory(logFolder)
        Dim logName As String = If(profile = "", ".log", "." & profile & ".log")
        Dim parent As Process = Nothing
        Dim self As Process = Process.GetCurrentProcess()
        Dim line As String = self.Id & vbTab & self.StartTime.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & String.Join(" ", args)

        If profile = "" Then
            IO.File.Delete(DieFile)
            For Each other As String In Sections().Where(Function(s) s <> "settings")
                Dim info As New ProcessStartInfo(Reflection.Assembly.GetExecutingAssembly().Location, """" & args(0) & """" & If(service, " -service", "") & " -profile """ & other & """")
                info.UseShellExecute = False
                info.EnvironmentVariables("CP20C_PARENT") = self.Id.ToString()
                Process.Start(info)
            Next
            profile = "settings"
        Else
            parent = Process.GetProcessById(Environment.GetEnvironmentVariable("CP20C_PARENT"))
        End If

        ChangePidFile(Sub(lines) lines.Add(line))
        Dim log As Action(Of String) = Sub(message) IO.File.AppendAllText(IO.Path.Combine(logFolder, Now.ToString("yyyyMMdd") & logName), Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & message & vbLf)
        log("Client started (profile " & profile & ")")
        Dim asked As Date = Date.MinValue
        While Not IO.File.Exists(DieFile) AndAlso (parent Is Nothing OrElse Not parent.HasExited)
            If Now > asked.AddSeconds(5) Then
                asked = Now
                Dim answer As String = ""
                AskServer(ReadSetting(profile, "server"), ReadSetting(profile, "locid"), ReadSetting(profile, "password"), answer)
                log(answer.Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " "))
            End If
            Threading.Thread.Sleep(200)
        End While
        log("Client stopped")
        ChangePidFile(Sub(lines) lines.Remove(line))
    End Sub

    ' Changes PidFile's lines under a lock, as several client processes share it. The new lines are written
    ' over the old ones before the file is cut to their length, so that a reader never finds it empty midway.
    Sub ChangePidFile(change As Action(Of List(Of String)))
        IO.Directory.CreateDirectory(UserDataPath)
        For attempt As Integer = 1 To 100
            Try
                Using f As New IO.FileStream(PidFile, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
                    Dim lines As List(Of String) = New IO.StreamReader(f).ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList()
                    change(lines)
                    Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(String.Join("", lines.Select(Function(l) l & vbLf)))
                    f.Position = 0
                    f.Write(bytes, 0, bytes.Length)
                    f.SetLength(bytes.Length)
                End Using
                Exit Sub
            Catch ex As IO.IOException
                Threading.Thread.Sleep(50)
            End Try
        Next
    End Sub

    '
    ' the INI file
    '

    Function Sections() As String()
        If Not IO.File.Exists(IniFile) Then Return {}
        Return IO.File.ReadAllLines(IniFile).Select(Function(l) l.Trim).Where(Function(l) l.StartsWith("[") AndAlso l.EndsWith("]")).Select(Function(l) l.Substring(1, l.Length - 2)).ToArray()
    End Function

    Function ReadSetting(section As String, key As String) As String
        Dim current As String = ""
        If Not IO.File.Exists(IniFile) Then Return ""
        For Each l As String In IO.File.ReadAllLines(IniFile)
            l = l.Trim
            If l.StartsWith("[") Then
                current = l.Trim("["c, "]"c)
            ElseIf current.Equals(section, StringComparison.OrdinalIgnoreCase) AndAlso l.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase) Then
                Return l.Substring(key.Length + 1)
            End If
        Next
        Return ""
    End Function

    Sub WriteSetting(key As String, value As String)
        Dim lines As List(Of String) = If(IO.File.Exists(IniFile), IO.File.ReadAllLines(IniFile).ToList(), New List(Of String))
        If Not lines.Any(Function(l) l.Trim.Equals("[settings]", StringComparison.OrdinalIgnoreCase)) Then lines.Insert(0, "[settings]")
        lines.RemoveAll(Function(l) l.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase))
        lines.Insert(lines.FindIndex(Function(l) l.Trim.Equals("[settings]", StringComparison.OrdinalIgnoreCase)) + 1, key & "=" & value)
        IO.File.WriteAllLines(IniFile, lines)
    End Sub
End Module
