' Stand-in for Windows' service control manager (sc.exe), with the commands cp20c calls: query, qc, create,
' description, start, stop, delete. Each service is a file of "name=value" lines in the folder "services"
' under ALLUSERSPROFILE; start runs its binPath in the background and keeps the process id, stop ends it.
Module Sc
    Const NOSERVICE As Integer = 1060

    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.WriteLine("Usage: sc <query|qc|create|description|start|stop|delete> <service> [options]")
            Return 1
        End If
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), "services")
        Dim file As String = IO.Path.Combine(folder, args(1))
        Dim service As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If IO.File.Exists(file) Then
            For Each line As String In IO.File.ReadAllLines(file)
                service(line.Substring(0, line.IndexOf("="))) = line.Substring(line.IndexOf("=") + 1)
            Next
        ElseIf args(0) <> "create" Then
            Console.WriteLine("[SC] OpenService FAILED " & NOSERVICE & ":" & vbLf & vbLf & "The specified service does not exist as an installed service.")
            Return NOSERVICE
        End If
        Dim running As Boolean = service.ContainsKey("pid") AndAlso IsRunning(service("pid"))

        ' With the real sc, create, start, stop and delete need administrator rights; this stub
        ' never checks for them.
        Select Case args(0)
            Case "query"
                Console.WriteLine("SERVICE_NAME: " & args(1))
                Console.WriteLine("        STATE              : " & If(running, "4  RUNNING", "1  STOPPED"))
                Return 0
            Case "qc"
                Console.WriteLine("SERVICE_NAME: " & args(1))
                ' Real sc qc shows the start type as a number and a name, such as "2
                ' AUTO_START"; this stub prints the stored word, such as "auto".
                Console.WriteLine("        START_TYPE         : " & service("start"))
                Console.WriteLine("        BINARY_PATH_NAME   : " & service("binPath"))
                Console.WriteLine("        DISPLAY_NAME       : " & service("DisplayName"))
                Console.WriteLine("        SERVICE_START_NAME : " & service("obj"))
                Return 0
            Case "create"
                If service.Count > 0 Then
                    Console.WriteLine("[SC] CreateService FAILED 1073:" & vbLf & vbLf & "The specified service already exists.")
                    Return 1073
                End If
                service("start") = "demand"
                service("DisplayName") = args(1)
                service("obj") = "LocalSystem"
                For i As Integer = 2 To args.Length - 2 Step 2
                    service(args(i).TrimEnd("="c)) = args(i + 1)
                Next
            Case "description"
                service("description") = If(args.Length > 2, args(2), "")
            Case "start"
                If running Then
                    Console.WriteLine("[SC] StartService FAILED 1056:" & vbLf & vbLf & "An instance of the service is already running.")
                    Return 1056
                End If
                ' binPath is "program" arguments
                Dim binPath As String = service("binPath").Trim
                Dim split As Integer = If(binPath.StartsWith(""""), binPath.IndexOf("""", 1) + 1, binPath.IndexOf(" "))
                If split <= 0 Then split = binPath.Length
                Dim info As New ProcessStartInfo(binPath.Substring(0, split).Trim(""""c), binPath.Substring(split))
                ' The service gets outputs of its own, so that this program's caller doesn't wait for it.
                info.UseShellExecute = False
                info.RedirectStandardOutput = True
                info.RedirectStandardError = True
                service("pid") = Process.Start(info).Id.ToString()
            Case "stop"
                If Not running Then
                    Console.WriteLine("[SC] ControlService FAILED 1062:" & vbLf & vbLf & "The service has not been started.")
                    Return 1062
                End If
                ' Real sc stop sends the service a stop request and leaves it to end by itself;
                ' this stub kills the process at once.
                Process.GetProcessById(service("pid")).Kill()
                service.Remove("pid")
            Case "delete"
                IO.File.Delete(file)
                Console.WriteLine("[SC] DeleteService SUCCESS")
                Return 0
        End Select
        IO.Directory.CreateDirectory(folder)
        IO.File.WriteAllLines(file, service.Select(Function(s) s.Key & "=" & s.Value))
        Console.WriteLine("[SC] " & args(0) & " SUCCESS")
        Return 0
    End Function

    Function IsRunning(pid As String) As Boolean
        Try
            Return Not Process.GetProcessById(pid).HasExited
        Catch ex As ArgumentException
            Return False
        End Try
    End Function
End Module
