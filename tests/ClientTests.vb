Imports Xunit
Imports cp20c

Public Class ClientTests
    ''' <summary>
    ''' Two sections, so the first client process, run for settings, starts another for branch, and
    ''' two process rows are expected.
    ''' </summary>
    Private Const Ini As String = "[settings]" & vbLf & "server=http://127.0.0.1:9" & vbLf & "[branch]" & vbLf & "server=http://127.0.0.1:9" & vbLf

    Private Shared Function Rows(grid As DataGridView, column As Integer) As String
        ' Joins one column's values with LF, leaving out the grid's empty new-row line.
        Return String.Join(vbLf, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(column).Value))
    End Function

    <Fact>
    Public Sub StartShowsTheProcessesAndTodaysLogAndStopEndsThem()
        Using m As New Manager(Ini)
            With m.Form
                .btnStart.PerformClick()
                ' Waits for both processes to show in the list.
                Assert.True(Manager.WaitFor(Function() Rows(.gridProcs, 0).Split(vbLf).Length = 2))
                ' Column 2 holds the arguments, which the branch process gets as "-profile
                ' branch".
                Assert.Contains(" -profile branch", Rows(.gridProcs, 2))
                Assert.False(.btnStart.Enabled)
                Assert.True(Manager.WaitFor(Function() Rows(.GridLog, 1).Contains("Client started (profile settings)")))
                ' The main profile's log has no profile part in its file name.
                Assert.Equal(Now.ToString("yyyyMMdd") & ".log", .lblLogFile.Text)

                ' Selecting the branch process's row should switch the log view to that profile's
                ' file.
                .gridProcs.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(2).Value).Contains("-profile")).Selected = True
                Assert.True(Manager.WaitFor(Function() Rows(.GridLog, 1).Contains("Client started (profile branch)")))
                Assert.Equal(Now.ToString("yyyyMMdd") & ".branch.log", .lblLogFile.Text)

                .btnStop.PerformClick()
                ' Checked without WaitFor, as stopping is expected to be finished when the click
                ' returns.
                Assert.Equal("", Rows(.gridProcs, 0))
                Assert.False(IsServerRunning())
                Assert.True(.btnStart.Enabled)

                ' A process line with more fields than the grid has columns shows its first ones.
                IO.File.WriteAllText(PidFile, Process.GetCurrentProcess().Id & vbTab & "2026-01-01 10:00:00" & vbTab & "-x" & vbTab & "more" & vbLf)
                Assert.True(Manager.WaitFor(Function() Rows(.gridProcs, 2) = "-x"))
                ' Emptied so that the line naming this test process doesn't outlast the test.
                IO.File.WriteAllText(PidFile, "")
            End With
        End Using
    End Sub

    <Fact>
    Public Sub PurgeRemovesLogsOlderThanSevenDaysAndExportCopiesTheShownLog()
        Using m As New Manager()
            ' Against the seven-day limit, the file eight days old must go and the one six days
            ' old must stay.
            Dim old As String = IO.Path.Combine(LogFolder, Now.AddDays(-8).ToString("yyyyMMdd") & ".log")
            Dim recent As String = IO.Path.Combine(LogFolder, Now.AddDays(-6).ToString("yyyyMMdd") & ".log")
            Dim today As String = IO.Path.Combine(LogFolder, Now.ToString("yyyyMMdd") & ".log")
            IO.File.WriteAllText(old, "")
            IO.File.WriteAllText(recent, "")
            IO.File.WriteAllText(today, "2026-01-01 10:00:00" & vbTab & "hello" & vbLf)
            m.Form.PurgeLogFiles()
            Assert.False(IO.File.Exists(old))
            Assert.True(IO.File.Exists(recent))

            Assert.True(Manager.WaitFor(Function() m.Form.lblLogFile.Text = IO.Path.GetFileName(today)))
            Dim exported As String = IO.Path.Combine(TempFolder, IO.Path.GetFileName(today))
            ' Removed first, so the compared file is certainly the one the export wrote.
            IO.File.Delete(exported)
            Manager.Answer(AddressOf m.Form.btnExportLog.PerformClick)
            Assert.Equal(IO.File.ReadAllText(today), IO.File.ReadAllText(exported))
            IO.File.Delete(exported)
        End Using
    End Sub

    <Fact>
    Public Sub InstallGhostscriptRecordsGspath()
        Using m As New Manager()
            m.Form.Tabs.SelectedTab = m.Form.TabConfig
            m.Form.btnInstallGhostscript.PerformClick()
            ' The stub installer, run with /S, records gspath, which -settings then lists.
            Assert.Matches("(?m)^gspath=.+$", Run("cp20c.node.exe", "cp20c.node.js", "-settings"))
        End Using
    End Sub
End Class
