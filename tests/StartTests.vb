Imports Xunit
Imports cp20c

' cp20c.exe started as a user starts it, and its service and startup shortcut.
Public Class StartTests

    ''' <summary>
    ''' Output is not redirected and the process is not waited for, so each caller must kill it or
    ''' wait for it.
    ''' </summary>
    Private Shared Function Start(args As String) As Process
        Return Process.Start(New ProcessStartInfo(IO.Path.Combine(BinFolder, "cp20c.exe"), args) With {.UseShellExecute = False})
    End Function

    Private Shared Function WindowTitles() As String
        ' xwininfo prints every X window with its title in double quotes, so callers match a title
        ' by surrounding it with quotes.
        Dim xwininfo As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return xwininfo.StandardOutput.ReadToEnd()
    End Function

    <Fact>
    Public Sub LangArgumentPicksTheLanguageOfTheWindowForThatRun()
        ' Fresh APPDATA and ALLUSERSPROFILE folders keep a language saved by another test from
        ' affecting these runs.
        Dim folder As String = Manager.UseNewFolders()
        ' Each pair is an argument and the window title expected for it. The second pair checks
        ' that a "-" prefix and upper case are accepted too.
        For Each run As String() In {({"/lang=de", "Druck-Client-Verwaltung"}), ({"-LANG=fr", "Gestionnaire du client d'impression"})}
            Dim p As Process = Start(run(0))
            Assert.True(Manager.WaitFor(Function() WindowTitles().Contains("""" & run(1) & """"), 30))
            p.Kill()
        Next
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub StartArgumentStartsTheClientAndEndsWithoutAWindow()
        Dim folder As String = Manager.UseNewFolders()
        Dim p As Process = Start("/start")
        Assert.True(p.WaitForExit(30000), "cp20c /start ended")
        Dim userData As String = IO.Path.Combine(folder, "appdata", "TORNERIO", "cp20c")
        Dim pidFile As String = IO.Path.Combine(userData, "cp20c.pid")
        ' The pid file is expected to hold a single line whose first tab-separated field is the
        ' client's process id, converted implicitly to Integer.
        Dim pid As Integer = IO.File.ReadAllLines(pidFile).Single().Split(vbTab)(0)
        Assert.False(Process.GetProcessById(pid).HasExited)
        Assert.DoesNotContain("Print Client Manager", WindowTitles())
        ' Creating cp20c.die in the user data folder is expected to end the client, which shows by
        ' the pid file becoming empty.
        IO.File.WriteAllText(IO.Path.Combine(userData, "cp20c.die"), "")
        Assert.True(Manager.WaitFor(Function() IO.File.ReadAllText(pidFile) = ""), "client ended")
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ServiceInstallsRunsTheClientAsLocalSystemAndUninstalls()
        Using m As New Manager("[settings]" & vbLf & "server=http://127.0.0.1:9" & vbLf)
            With m.Form
                .btnServiceInstall.PerformClick()
                Assert.True(IsService())
                Assert.Equal("LocalSystem", ServiceLogon())
                ' Initialize is run again after the install so that LogFolder reflects service
                ' mode: under ALLUSERSPROFILE, written with backslashes.
                Initialize()
                Assert.Equal(Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\TORNERIO\cp20c\logs", LogFolder)

                .btnStart.PerformClick()
                Assert.Contains(" -service", ServerProcs())
                ' The client's log file is named after today's date in yyyyMMdd form.
                Assert.True(Manager.WaitFor(Function() IO.File.Exists(LogFolder & "\" & Now.ToString("yyyyMMdd") & ".log")))
                .btnStop.PerformClick()
                Assert.False(IsServerRunning())

                ' The uninstall asks for confirmation first, and Answer replies Yes to that box.
                Assert.Equal("Print Client - Question: Uninstall the client service?", Manager.Answer(AddressOf .btnServiceUninstall.PerformClick, DialogResult.Yes))
                Assert.False(IsService())
            End With
        End Using
    End Sub

    <Fact>
    Public Sub StartupShortcutRunsThisProgramWithStartAndIsRemoved()
        Using m As New Manager()
            With m.Form
                .btnAddStartMenu.PerformClick()
                ' The startup shortcut is read as plain key=value lines. Because cp20c runs inside
                ' the test process, Application.ExecutablePath here is the test process's own
                ' executable.
                Dim link As String() = IO.File.ReadAllLines(StartupLinkFile)
                Assert.Contains("TargetPath=" & Application.ExecutablePath, link)
                Assert.Contains("Arguments=/start", link)
                ' The remove button is expected to be enabled only while the shortcut exists, and
                ' the add button again once it is removed.
                Assert.True(.btnRemoveStartMenu.Enabled)
                .btnRemoveStartMenu.PerformClick()
                Assert.False(IO.File.Exists(StartupLinkFile))
                Assert.True(.btnAddStartMenu.Enabled)
            End With
        End Using
    End Sub
End Class
