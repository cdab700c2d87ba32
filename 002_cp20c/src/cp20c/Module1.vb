Imports IWshRuntimeLibrary
Imports System.Security.Principal

Namespace cp20c
''' <summary>
''' The public fields hold the manager's shared state: MsgsFile and EngMsgsFile feed GetMsg,
''' SettingsKeyRoot roots the registry key that SaveWindow and RestoreWindow use, and IsAdminUser
''' fills AdminUser.
''' </summary>
Module Module1
    Public Language As String
    Public MsgsFile As String
    Public EngMsgsFile As String
    Public MessageTitle As String
    Public QuestionTitle As String
    Public ErrorTitle As String
    Public HelpFile As String
    Public SettingsKeyRoot As String
    Public AdminUser As Boolean

    '
    ' INI files: section and key names match in any case; other lines stay as they are
    '

    Function ReadINI(file As String, section As String, key As String, defaultValue As String) As String
        ' A missing file gives the default, just like a missing key.
        If Not IO.File.Exists(file) Then Return defaultValue
        Dim insection As Boolean = False
        For Each line As String In IO.File.ReadAllLines(file)
            If IniSection(line) IsNot Nothing Then
                ' Every header resets insection, so a later header with the same name is searched
                ' again, and the first matching key in any such section wins.
                insection = String.Equals(IniSection(line), section, StringComparison.OrdinalIgnoreCase)
            ElseIf insection AndAlso String.Equals(IniKey(line), key, StringComparison.OrdinalIgnoreCase) Then
                ' The value is everything after the first "=", trimmed: "path = C:\a=b " gives
                ' "C:\a=b".
                Return line.Substring(line.IndexOf("=") + 1).Trim
            End If
        Next
        Return defaultValue
    End Function

    Sub WriteINI(file As String, section As String, key As String, value As String)
        Dim lines As New List(Of String)
        If IO.File.Exists(file) Then lines.AddRange(IO.File.ReadAllLines(file))
        Dim insert As Integer = -1
        ' insert stays -1 until the section's header is found and then points just past the
        ' section's last non-blank line; the loop stops at the next header, so only the first
        ' matching section is changed.
        For i As Integer = 0 To lines.Count - 1
            If IniSection(lines(i)) IsNot Nothing Then
                If insert >= 0 Then Exit For
                If String.Equals(IniSection(lines(i)), section, StringComparison.OrdinalIgnoreCase) Then insert = i + 1
            ElseIf insert >= 0 AndAlso String.Equals(IniKey(lines(i)), key, StringComparison.OrdinalIgnoreCase) Then
                ' An existing key is rewritten in place with the caller's spelling of the key, and
                ' every other line stays as it was.
                lines(i) = key & "=" & value
                IO.File.WriteAllLines(file, lines)
                Exit Sub
            ElseIf insert >= 0 AndAlso lines(i).Trim > "" Then
                ' Blank lines don't move insert, so a new key goes above the blank lines that
                ' separate sections: in "[a]", "x=1", "", "[b]", writing y to section a inserts at
                ' index 2, giving "[a]", "x=1", "y=...", "", "[b]".
                insert = i + 1
            End If
        Next
        ' With no such section, its header and then the key are appended at the end of the file.
        If insert < 0 Then
            lines.Add("[" & section & "]")
            insert = lines.Count
        End If
        lines.Insert(insert, key & "=" & value)
        IO.File.WriteAllLines(file, lines)
    End Sub

    Private Function IniSection(line As String) As String
        line = line.Trim
        ' Brackets are needed at both ends after trimming, and "[ main ]" gives "main".
        If line.StartsWith("[") AndAlso line.EndsWith("]") Then Return line.Substring(1, line.Length - 2).Trim
        Return Nothing
    End Function

    Private Function IniKey(line As String) As String
        ' Lines without "=" have no key, so they never match a key.
        If line.IndexOf("=") < 0 Then Return Nothing
        Return line.Substring(0, line.IndexOf("=")).Trim
    End Function

    Sub PutFile(path As String, text As String)
        IO.File.WriteAllText(path, text)
    End Sub

    '
    ' messages and captions in the chosen language, English where it has none
    '

    Function GetMsg(section As String, key As String, defaultValue As String) As String
        ' An empty translation counts as missing and falls back to the English file, then to
        ' defaultValue; callers pass the current text there, so an unlisted control keeps its
        ' text.
        Dim msg As String = ReadINI(MsgsFile, section, key, "")
        If msg = "" Then msg = ReadINI(EngMsgsFile, section, key, defaultValue)
        Return msg
    End Function

    Sub LoadCaptions(form As Form, section As String)
        ' Keys are control names within the section, and the form's own name keys its title.
        form.Text = GetMsg(section, form.Name, form.Text)
        LoadControlCaptions(form.Controls, section)
    End Sub

    Private Sub LoadControlCaptions(controls As Control.ControlCollection, section As String)
        For Each c As Control In controls
            c.Text = GetMsg(section, c.Name, c.Text)
            If TypeOf c Is DataGridView Then
                For Each column As DataGridViewColumn In CType(c, DataGridView).Columns
                    column.HeaderText = GetMsg(section, column.Name, column.HeaderText)
                Next
            ElseIf TypeOf c Is ToolStrip Then
                LoadItemCaptions(CType(c, ToolStrip).Items, section)
            End If
            ' This recurses into the children of every control, so controls inside panels and tab
            ' pages get their captions too.
            LoadControlCaptions(c.Controls, section)
        Next
    End Sub

    Private Sub LoadItemCaptions(items As ToolStripItemCollection, section As String)
        For Each item As ToolStripItem In items
            item.Text = GetMsg(section, item.Name, item.Text)
            ' Menu items nest to any depth through their drop-downs.
            If TypeOf item Is ToolStripDropDownItem Then LoadItemCaptions(CType(item, ToolStripDropDownItem).DropDownItems, section)
        Next
    End Sub

    '
    ' window size and place, kept in the registry
    '

    Sub SaveWindow(form As Form, suffix As String)
        ' RestoreBounds gives the normal-state rectangle when the form is maximised or minimised;
        ' a maximised form whose normal bounds are 10,20 800×600 saves "10,20,800,600,2".
        Dim bounds As Rectangle = IIf(form.WindowState = FormWindowState.Normal, form.Bounds, form.RestoreBounds)
        Microsoft.Win32.Registry.SetValue(SettingsKeyRoot & "\Windows", form.Name & suffix, String.Join(",", bounds.X, bounds.Y, bounds.Width, bounds.Height, CInt(form.WindowState)))
    End Sub

    Sub RestoreWindow(form As Form, suffix As String)
        Dim saved As String = Microsoft.Win32.Registry.GetValue(SettingsKeyRoot & "\Windows", form.Name & suffix, "")
        ' Registry.GetValue gives Nothing when the key is missing, and VB's = counts Nothing as
        ' equal to "", so a missing key and a missing value both leave the form as designed.
        If saved = "" Then Exit Sub
        Dim values() As String = saved.Split(",")
        ' Manual is needed, or the form would ignore the saved location when it is shown.
        form.StartPosition = FormStartPosition.Manual
        form.Bounds = New Rectangle(values(0), values(1), values(2), values(3))
        ' The strings convert implicitly, and a saved minimised state (1) is skipped so the window
        ' does not reopen minimised.
        If values(4) <> FormWindowState.Minimized Then form.WindowState = values(4)
    End Sub

    '
    ' command line: /name or -name, values as /name=value
    '

    Function ArgExists(name As String) As Boolean
        Return FindArg(name) IsNot Nothing
    End Function

    Function ArgValue(name As String) As String
        Dim arg As String = FindArg(name)
        ' Without "=" the value is "": "/start" gives "", and "/out=a=b" gives "a=b".
        If arg Is Nothing OrElse arg.IndexOf("=") < 0 Then Return ""
        Return arg.Substring(arg.IndexOf("=") + 1)
    End Function

    Private Function FindArg(name As String) As String
        For Each arg As String In My.Application.CommandLineArgs
            ' The name is the text between the prefix and the first "=", compared ignoring case,
            ' so "-START=1" matches "start".
            If (arg.StartsWith("/") OrElse arg.StartsWith("-")) AndAlso String.Equals(arg.Substring(1).Split("=")(0), name, StringComparison.OrdinalIgnoreCase) Then Return arg
        Next
        Return Nothing
    End Function

    Function IsAdminUser() As Boolean
        AdminUser = New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        Return AdminUser
    End Function

    Sub ReadSettings()
        AutosendFolder = UserDataPath & "\autosend"
    End Sub

    '
    ' the client program (NODE running CLIENT) and its service
    '

    Function RunNodeClient(args As String(), wait As Boolean, ByRef stdout As String, ByRef stderr As String) As Boolean
        ' The quoted script path comes first and each argument is wrapped in quotes; the result is
        ' True for exit code 0, or, when not waiting, once the process has started.
        Dim arguments As String = """" & HomeFolder & "\" & CLIENT & """"
        For Each arg As String In args
            arguments &= " """ & arg & """"
        Next
        Return RunProgram(HomeFolder & "\" & NODE, arguments, wait, stdout, stderr) = 0
    End Function

    ' Runs a program without a window. Waiting, it returns the exit code and both outputs; not waiting, 0
    ' once the program has started. A program that can't start gives -1, and why in stderr.
    Private Function RunProgram(file As String, arguments As String, wait As Boolean, ByRef stdout As String, ByRef stderr As String) As Integer
        Dim info As New ProcessStartInfo(file, arguments)
        info.UseShellExecute = False
        info.CreateNoWindow = True
        ' Output is redirected only when waiting, as an unread redirected pipe could fill and
        ' stall a program that is left running.
        info.RedirectStandardOutput = wait
        info.RedirectStandardError = wait
        Try
            Dim p As Process = Process.Start(info)
            If Not wait Then Return 0
            ' stderr is read in the background while stdout is read here, so a program that fills
            ' one pipe while the other is being read cannot deadlock.
            Dim errors As Task(Of String) = p.StandardError.ReadToEndAsync()
            stdout = p.StandardOutput.ReadToEnd()
            stderr = errors.Result
            p.WaitForExit()
            Return p.ExitCode
        Catch ex As Exception
            stderr = ex.Message
            Return -1
        End Try
    End Function

    ' Each running client process keeps its line "PID TAB start time TAB arguments" in PidFile.
    Function ServerProcs() As String
        If Not IO.File.Exists(PidFile) Then Return ""
        Dim procs As New List(Of String)
        ' The share flags let client processes go on writing or deleting the file while it is
        ' being read.
        Using reader As New IO.StreamReader(New IO.FileStream(PidFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite Or IO.FileShare.Delete))
            For Each line As String In reader.ReadToEnd().Split(vbLf)
                Try
                    ' Blank or malformed lines and PIDs with no live process throw or fail the
                    ' check and are dropped; CR is trimmed so that CRLF files give the same lines.
                    If Not Process.GetProcessById(CInt(line.Split(vbTab)(0))).HasExited Then procs.Add(line.TrimEnd(vbCr))
                Catch ex As Exception
                End Try
            Next
        End Using
        Return String.Join(vbLf, procs)
    End Function

    Function IsServerRunning() As Boolean
        Return ServerProcs() > ""
    End Function

    Sub StartServerOrService()
        ' An installed service is used whether or not it is running, as sc query succeeds in both
        ' cases.
        If IsService() Then
            RunProgram("sc.exe", "start " & SERVICENAME, True, "", "")
        Else
            RunNodeClient({}, False, "", "")
        End If
        ' Waits up to about 5 s (50 × 100 ms) for the process list to show a client, and returns
        ' quietly if the time runs out.
        WaitForServer(True)
    End Sub

    Sub StopServerOrService()
        If IsService() Then
            RunProgram("sc.exe", "stop " & SERVICENAME, True, "", "")
        Else
            ' The file is written empty, and WaitForServer then watches the process list rather
            ' than the file.
            PutFile(DieFile, "")
        End If
        WaitForServer(False)
    End Sub

    Private Sub WaitForServer(running As Boolean)
        For i As Integer = 1 To 50
            If IsServerRunning() = running Then Exit Sub
            Threading.Thread.Sleep(100)
        Next
    End Sub

    Function IsService() As Boolean
        Return RunProgram("sc.exe", "query " & SERVICENAME, True, "", "") = 0
    End Function

    Function ServiceLogon() As String
        Dim config As String = ""
        ' config receives sc qc's output; if the query fails, config stays empty and the result is
        ' "".
        RunProgram("sc.exe", "qc " & SERVICENAME, True, config, "")
        For Each line As String In config.Split(vbLf)
            ' A line such as "SERVICE_START_NAME : LocalSystem" gives "LocalSystem".
            If line.Trim.StartsWith("SERVICE_START_NAME") Then Return line.Substring(line.IndexOf(":") + 1).Trim
        Next
        Return ""
    End Function

    Sub InstallService()
        ' binPath= must be followed by a single argument: the outer quotes keep the value
        ' together, and each \" becomes a literal quote, so sc stores "HomeFolder\NODE"
        ' "HomeFolder\CLIENT" -service.
        Dim binPath As String = """\""" & HomeFolder & "\" & NODE & "\"" \""" & HomeFolder & "\" & CLIENT & "\"" -service"""
        ' start= auto starts the service with Windows; sc create takes no description, so the next
        ' call sets it.
        RunProgram("sc.exe", "create " & SERVICENAME & " binPath= " & binPath & " start= auto DisplayName= """ & SERVICEDESC & """", True, "", "")
        RunProgram("sc.exe", "description " & SERVICENAME & " """ & SERVICEDESC & """", True, "", "")
    End Sub

    Sub UninstallService()
        ' The service is stopped first, as Windows removes a running service only once it stops;
        ' failures of either call are ignored.
        RunProgram("sc.exe", "stop " & SERVICENAME, True, "", "")
        RunProgram("sc.exe", "delete " & SERVICENAME, True, "", "")
    End Sub

    '
    ' the startup shortcut
    '

    Function IsOnStartMenu() As Boolean
        Return IO.File.Exists(StartupLinkFile)
    End Function

    Sub CreateShortCut(link As String, description As String, arguments As String)
        ' WScript.Shell is created late-bound by its ProgId, and its shortcut is used through the
        ' IWshShortcut interface.
        Dim shortcut As IWshShortcut = CreateObject("WScript.Shell").CreateShortcut(link)
        ' The shortcut runs this executable, and arguments such as "/start" reach
        ' MyApplication_Startup.
        shortcut.TargetPath = Application.ExecutablePath
        shortcut.Arguments = arguments
        shortcut.Description = description
        shortcut.WorkingDirectory = HomeFolder
        ' ",0" picks the first icon in the executable.
        shortcut.IconLocation = Application.ExecutablePath & ",0"
        shortcut.Save()
    End Sub

End Module
End Namespace
