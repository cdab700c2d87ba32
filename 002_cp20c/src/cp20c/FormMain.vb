Namespace cp20c
Public Class FormMain
    Dim logfile As String = ""
    Dim logselected As Boolean = False
    Dim lastd As Date = DateSerial(1970, 1, 1)
    Dim purgedate As Date = New Date(1970, 1, 1)
    Dim cancelGSInstall As Boolean


    ''' <summary>
    ''' Paired with RestoreWindow in FormMain_Load, which is called with the same empty second
    ''' argument.
    ''' </summary>
    Private Sub FormMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        SaveWindow(Me, "")
    End Sub

    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' The order matters: profiles are loaded before LoadConfig sets cmbProfile.Text, and
    ''' EnableToolbar runs before the install button's state is decided by the settings query below.
    ''' </summary>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RestoreWindow(Me, "")
        LoadCaptions(Me, Me.Name)

        LoadProfiles()
        LoadConfig()
        EnableToolbar()
        ' The button starts disabled and is enabled below only when no non-empty gspath setting is
        ' reported, including when the node client call itself fails.
        btnInstallGhostscript.Enabled = False

        ' These captions must match the Case labels in btnLanguage_DropDownItemClicked exactly, or
        ' a click leaves Language unchanged.
        btnLanguage.DropDownItems.Add("English")
        btnLanguage.DropDownItems.Add("Español")
        btnLanguage.DropDownItems.Add("Français")
        btnLanguage.DropDownItems.Add("Deutsch")

        ' Splits the status panel's height evenly between its two halves.
        StatusSplitter.SplitterDistance = StatusSplitter.Panel1.Height / 2
        AdjustCaptions()
        lblLogFile.Text = ""
        UpdateProcGrid()
        FindLatestLog()
        Dim sout As String = ""
        Dim serr As String = ""
        Dim gspath As Boolean = False

        If RunNodeClient({"-settings"}, True, sout, serr) Then
            For Each line As String In sout.Split(vbLf)
                ' The string comparison is true only when something follows the '=': "gspath="
                ' alone compares equal, not greater.
                If line.StartsWith("gspath=") And line > "gspath=" Then
                    gspath = True
                    Exit For
                End If
            Next
        End If
        If gspath = False Then
            btnInstallGhostscript.Enabled = True
        End If

    End Sub

    Private Sub xxxxbtnSaveConfig_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnShowPassword_Click(sender As Object, e As EventArgs) Handles btnShowPassword.Click
        MsgBox(txtPassword.Text, MsgBoxStyle.OkOnly, MessageTitle)
    End Sub

    Private Sub LoadProfiles()
        Dim output As String = ""
        ' The return value is ignored, so a failed call leaves output empty and the combo gets one
        ' blank entry.
        RunNodeClient({"-profiles"}, True, output, "")
        Debug.Print("profiles=" & output)
        ' Trimming the trailing line feeds and null characters stops Split from adding an empty
        ' final item, so "a\nb\n" gives just "a" and "b".
        output = output.TrimEnd(vbLf, vbNullChar)
        cmbProfile.Items.Clear()
        cmbProfile.Items.AddRange(output.Split(vbLf))
    End Sub

    ''' <summary>
    ''' Every call with no argument falls back to the "settings" section. Missing keys load as empty
    ''' text or unchecked boxes.
    ''' </summary>
    Private Sub LoadConfig(Optional profile As String = "settings")
        cmbProfile.Text = profile
        txtServer.Text = ReadINI(LocalINI, profile, "server", "")
        txtLocID.Text = ReadINI(LocalINI, profile, "locid", "")
        txtPassword.Text = ReadINI(LocalINI, profile, "password", "")
        Try
            ' nossl is stored inverted: "0" checks the box. Changing Checked fires
            ' chkUseSSL_CheckedChanged, which rewrites the scheme of the server text set just
            ' above. If a value can't be converted, the exception is swallowed and any later
            ' assignment is skipped.
            chkUseSSL.Checked = Not CBool(ReadINI(LocalINI, profile, "nossl", "0"))
            chkLogDetail.Checked = CBool(ReadINI(LocalINI, profile, "logdetail", "0"))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnTestConfig_Click(sender As Object, e As EventArgs) Handles btnTestConfig.Click
        ' Uses the current text boxes rather than the INI, so unsaved edits can be tested before
        ' saving.
        Dim args As String() = {"-test", "-server", txtServer.Text, "-locid", txtLocID.Text, "-password", txtPassword.Text}
        Dim stdout As String = ""
        Dim stderr As String = ""

        RunNodeClient(args, True, stdout, stderr)
        ' Stdout and stderr are shown together because the call's success flag is ignored here.
        stdout &= vbCrLf & stderr
        MsgBox(stdout, MsgBoxStyle.Information, MessageTitle)
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        btnStart.Enabled = False
        Tabs.SelectedTab = TabStatus
        StartServerOrService()
        EnableToolbar()
        ' Polls the process list every 2 s so the new process shows quickly; UpdateProcGrid sets
        ' it back to 10 s once the list changes.
        TimerGrid.Interval = 2000
        UpdateProcGrid()
        ' Lets the next TimerStatus tick return to today's default log file.
        logselected = False

    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        btnStop.Enabled = False
        StopServerOrService()
        EnableToolbar()
        UpdateProcGrid()
        TimerGrid.Interval = 2000
    End Sub

    ''' <summary>
    ''' Recomputes every toolbar button from the live state. It runs on each TimerStatus tick, so
    ''' handlers that skip it are corrected within one tick.
    ''' </summary>
    Private Sub EnableToolbar()
        Dim isRunning As Boolean = IsServerRunning()
        Dim serviceInstalled As Boolean = IsService()
        Dim isStartup As Boolean = IsOnStartMenu()

        btnStart.Enabled = Not (isRunning)
        btnStop.Enabled = (isRunning)

        ' When a service is installed, only an admin can start or stop it.
        If serviceInstalled And Not AdminUser Then
            btnStart.Enabled = False
            btnStop.Enabled = False
        End If

        btnServiceInstall.Enabled = Not (serviceInstalled) And AdminUser
        btnServiceUninstall.Enabled = (serviceInstalled) And AdminUser

        ' Startup-shortcut buttons stay disabled while a service is installed, so the two start
        ' methods are never both offered.
        btnAddStartMenu.Enabled = Not (isStartup) And Not (serviceInstalled)
        btnRemoveStartMenu.Enabled = (isStartup) And Not (serviceInstalled)
        btnRunAsAdmin.Enabled = Not AdminUser

        btnOpenLog.Enabled = IO.Directory.Exists(LogFolder)

        ToolTips.SetToolTip(btnRunAsAdmin, GetMsg(Name, "tipRunAsAdmin", ""))

    End Sub

    Private Sub UpdateGrid()

    End Sub

    Private Sub TimerStatus_Tick(sender As Object, e As EventArgs) Handles TimerStatus.Tick
        ' purgedate is set only at the end of a successful PurgeLogFiles, so purging runs at most
        ' once per day. It is retried each tick while the log folder is missing.
        If purgedate <> Now().Date Then
            PurgeLogFiles()
        End If

        EnableToolbar()

        Static prevText As String = ""
        ' Remembers the log shown on the previous tick. A change clears the grid and resets lastd
        ' so the new file is read in full.
        Static prevlog As String = ""

        If Not logselected Then
            ' Without a user choice, the path follows the date, so the display rolls over to the
            ' new day's file automatically.
            logfile = LogFolder & "\" & Now.ToString("yyyyMMdd") & ".log"
        End If
        If logfile > "" Then
            lblLogFile.Text = BaseName(logfile)

        Else
            btnExportLog.Enabled = False
            lblLogFile.Text = GetMsg(Name, lblLogFile.Name, "")
        End If


        If prevlog = logfile Then

        Else
            GridLog.Rows.Clear()
            prevlog = logfile
            lastd = DateSerial(1970, 1, 1)
        End If
        If IO.File.Exists(logfile) Then
            btnExportLog.Enabled = True
            ' Reloads only when the file's timestamp differs from the one recorded after the last
            ' read; resetting lastd to 1970 forces a reload.
            If FileDateTime(logfile) <> lastd Then
                Debug.Print("AdjustLog")

                ' The timer is off during the read and restarted below with a 2 s interval. That
                ' also replaces the 500 ms interval set by gridProcs_SelectionChanged.
                TimerStatus.Enabled = False

                Dim istop As Boolean = False

                ' istop records whether the newest entry is visible before the reload: the last
                ' row when ascending, the first when descending. An empty grid counts as visible,
                ' so the view keeps following new lines only if it already was.
                If GridLog.Rows.Count > 0 Then


                    If GridLog.SortOrder = SortOrder.Ascending Then
                        If GridLog.Rows.Item(GridLog.Rows.Count - 1).Displayed Then
                            istop = True
                        End If
                    Else
                        If GridLog.Rows.Item(0).Displayed Then
                            istop = True
                        End If
                    End If

                Else
                    istop = True
                End If
                Dim rownum As Integer = 0
                Dim fs As New IO.FileStream(logfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                ' Only the last 12000 bytes are read. For a 50000-byte file reading starts at
                ' 38000; an 8000-byte file is read from 0.
                Dim startpos As Integer = Math.Max(0, (fs.Length - 12000))
                fs.Seek(startpos, IO.SeekOrigin.Begin)
                Dim tfp As New FileIO.TextFieldParser(fs)
                tfp.SetDelimiters(vbTab)
                tfp.HasFieldsEnclosedInQuotes = False

                ' After seeking into the middle of the file, the first line is usually cut off, so
                ' it is dropped. A file under the limit starts on a line boundary and keeps it.
                If fs.Length > 12000 Then tfp.ReadLine() 'discard partial line
                GridLog.SuspendLayout()
                While tfp.EndOfData = False
                    Dim fields() As String
                    Try
                        fields = tfp.ReadFields()
                        ' Only tab-separated lines with exactly two fields become rows; malformed
                        ' lines raise exceptions that the Catch below skips.
                        If fields.Length <> 2 Then Continue While
                        ' Existing rows are overwritten in file order and new ones appended only
                        ' past the end, which avoids clearing and rebuilding the grid on every
                        ' change.
                        If GridLog.Rows.Count > rownum Then
                            GridLog.Rows.Item(rownum).Cells.Item(0).Value = fields(0)
                            GridLog.Rows.Item(rownum).Cells.Item(1).Value = fields(1)
                        Else
                            Dim newrow As New DataGridViewRow
                            newrow.CreateCells(GridLog)
                            newrow.Cells(0).Value = fields(0)
                            newrow.Cells(1).Value = fields(1)
                            GridLog.Rows.Add(newrow)
                        End If
                        rownum += 1
                        Threading.Thread.Sleep(0)
                    Catch ex As Exception
                    End Try
                End While
                tfp.Close()
                fs.Close()
                lastd = FileDateTime(logfile)
                TimerStatus.Interval = 2000
                TimerStatus.Enabled = True
                If rownum < GridLog.Rows.Count Then
                    ' Surplus rows left from a longer earlier read are removed from the end
                    ' backwards, so the indices still to be removed stay valid.
                    For i As Integer = GridLog.Rows.Count - 1 To rownum Step -1
                        GridLog.Rows.RemoveAt(i)
                    Next
                End If
                GridLog.ResumeLayout(True)

                ' With no sort yet, the grid is sorted by the first column ascending and forced to
                ' scroll to the end. Otherwise the user's sort is reapplied, because rows were
                ' just refilled in file order.
                If GridLog.SortedColumn Is Nothing Then
                    GridLog.Sort(GridLog.Columns.Item(0), ComponentModel.ListSortDirection.Ascending)
                    istop = True
                Else
                    GridLog.Sort(GridLog.SortedColumn, IIf(GridLog.SortOrder = SortOrder.Ascending, ComponentModel.ListSortDirection.Ascending, ComponentModel.ListSortDirection.Descending))
                End If
                If GridLog.Rows.Count > 1 Then
                    Try
                        If istop Then
                            If GridLog.SortOrder = SortOrder.Descending Then
                                GridLog.FirstDisplayedScrollingRowIndex = 0
                            Else
                                ' Shows the last page; for example, 300 rows with 25 visible gives
                                ' first index 275.
                                GridLog.FirstDisplayedScrollingRowIndex = Math.Max(GridLog.Rows.Count - GridLog.DisplayedRowCount(False), 0)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If


            End If
        End If

    End Sub

    Private Sub btnOpenLog_Click(sender As Object, e As EventArgs) Handles btnOpenLog.Click

        If IO.Directory.Exists(LogFolder) Then
            With OpenFileDialog
                .Filter = GetMsg(Name, "msgLogFiles", "") & "|*.log"

                .InitialDirectory = LogFolder
                .FileName = ""
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
                ' logselected keeps this choice from being overwritten by the date-based path on
                ' later ticks. Clearing rows and resetting lastd makes the next tick load it in
                ' full.
                logfile = .FileName
                ' Stopping and starting restarts the interval count.
                TimerStatus.Stop()
                TimerStatus.Start()
                logselected = True
                lastd = DateSerial(1970, 1, 1)
                GridLog.Rows.Clear()
            End With
        End If
    End Sub

    Private Sub btnExportLog_Click(sender As Object, e As EventArgs) Handles btnExportLog.Click
        ' The copy is named after the label text, overwrites any earlier copy and is opened
        ' through the shell's file association.
        Dim xp As String = TempFolder & "/" & lblLogFile.Text
        Try
            FileIO.FileSystem.CopyFile(logfile, xp, True)
            Process.Start(xp)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, ErrorTitle)
        End Try
    End Sub

    Private Sub btnServiceUninstall_Click(sender As Object, e As EventArgs) Handles btnServiceUninstall.Click
        If MsgBox(GetMsg(Name, "msgConfirmUninstall", ""), MsgBoxStyle.YesNo, QuestionTitle) <> MsgBoxResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' The toolbar isn't refreshed here; the next TimerStatus tick updates the service buttons.
        UninstallService()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnServiceInstall_Click(sender As Object, e As EventArgs) Handles btnServiceInstall.Click
        InstallService()
        ' A startup shortcut is removed by running the remove button's own handler, so the service
        ' and shortcut don't both start the client.
        If IsService() AndAlso IsOnStartMenu() Then
            btnRemoveStartMenu.PerformClick()
        End If
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Process.Start("https://help.example/docs/cp20c/windowsclientmanager.htm")
    End Sub

    Private Sub TabConfig_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnAddStartMenu_Click(sender As Object, e As EventArgs) Handles btnAddStartMenu.Click
        ' The shortcut passes "/start" to the program it launches. The toolbar refresh then swaps
        ' the add/remove buttons.
        CreateShortCut(StartupLinkFile, "RensaVio Client", "/start")
        EnableToolbar()

    End Sub

    Private Sub btnRemoveStartMenu_Click(sender As Object, e As EventArgs) Handles btnRemoveStartMenu.Click
        Try
            ' If deletion fails, the error is ignored and the toolbar waits for the next status
            ' tick.
            Kill(StartupLinkFile)
            EnableToolbar()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub FindLatestLog()
        ' Uses the same date-stamped name that TimerStatus_Tick builds when no log has been
        ' chosen.
        logfile = LogFolder & "\" & Now.ToString("yyyyMMdd") & ".log"

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolbarLog_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub

    Private Sub GridLog_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Called after LoadCaptions because translated captions change label and button widths.
    ''' </summary>
    Private Sub AdjustCaptions()
        Dim labelwidth As Integer = 0
        Dim labelleft As Integer = 0
        labelwidth = lblServer.Width
        labelwidth = Math.Max(labelwidth, lblLocID.Width)
        labelwidth = Math.Max(labelwidth, lblPassword.Width)
        ' Input controls line up 10 px to the right of the widest of the three labels.
        labelleft = lblServer.Left + labelwidth + 10
        cmbProfile.Left = labelleft
        txtServer.Left = labelleft
        lblServerHelp.Left = labelleft
        txtLocID.Left = labelleft
        txtPassword.Left = labelleft
        chkLogDetail.Left = labelleft
        chkUseSSL.Left = labelleft
        lnkAutosend.Left = labelleft
        lnkEditConfig.Left = labelleft
        btnInstallGhostscript.Left = labelleft

        btnShowPassword.Left = txtPassword.Right + 20

        'Adjust buttons on right size
        btnSaveConfig.Width = TextRenderer.MeasureText(btnSaveConfig.Text, btnSaveConfig.Font).Width + 10
        btnTestConfig.Width = TextRenderer.MeasureText(btnTestConfig.Text, btnTestConfig.Font).Width + 10
        btnRunAsAdmin.Width = TextRenderer.MeasureText(btnRunAsAdmin.Text, btnRunAsAdmin.Font).Width + 10

        ' All three right-hand buttons get the width of the widest measured caption (text width +
        ' 10 px) and are right-aligned 5 px from the tab edge.
        labelwidth = btnSaveConfig.Width
        labelwidth = Math.Max(labelwidth, btnTestConfig.Width)
        labelwidth = Math.Max(labelwidth, btnRunAsAdmin.Width)
        btnSaveConfig.Width = labelwidth
        btnTestConfig.Width = labelwidth
        btnRunAsAdmin.Width = labelwidth

        btnSaveConfig.Left = TabConfig.Width - btnSaveConfig.Width - 5
        btnTestConfig.Left = btnSaveConfig.Left
        btnRunAsAdmin.Left = btnSaveConfig.Left

    End Sub

    Private Sub Toolbar_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles Toolbar.ItemClicked

    End Sub

    Private Sub btnLanguage_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles btnLanguage.DropDownItemClicked
        Dim lang As String = e.ClickedItem.Text
        Select Case lang
            Case "English"
                Language = "en"
            Case "Español"
                Language = "es"
            Case "Français"
                Language = "fr"
            Case "Deutsch"
                Language = "de"
        End Select
        ' The messages file is chosen from the language code, so captions reloaded next come from
        ' the new file. The code is also saved for later sessions.
        MsgsFile = UserDataPath & "\msgs." & Language & ".ini"

        My.Settings.Language = Language
        My.Settings.Save()
        LoadCaptions(Me, Me.Name)
        AdjustCaptions()

        ' Dialog titles are reread so later message boxes use the new language too.
        MessageTitle = GetMsg("Main", "MessageTitle", "")
        QuestionTitle = GetMsg("Main", "QuestionTitle", "")
        ErrorTitle = GetMsg("Main", "ErrorTitle", "")
    End Sub
    Public Sub PurgeLogFiles()
        If Not IO.Directory.Exists(LogFolder) Then Exit Sub

        Dim files() As String = IO.Directory.GetFiles(LogFolder, "*.log")
        Dim fn As Integer = 0
        ' Cutoff is the date seven days back in the same yyyyMMdd form as the log names. The
        ' string comparison sorts names starting with an earlier stamp lower, so those files are
        ' deleted.
        Dim keydate As String = Format(Now.AddDays(-7), "yyyyMMdd")
        For fn = 0 To files.Length - 1
            If BaseName(files(fn)) < keydate Then
                Try
                    ' A file that can't be deleted, such as one still open, is skipped and the
                    ' loop continues.
                    IO.File.Delete(files(fn))
                Catch ex As Exception

                End Try
            End If
        Next
        purgedate = Now.Date
    End Sub


    Private Sub btnSaveConfig_Click(sender As Object, e As EventArgs) Handles btnSaveConfig.Click
        Dim profile As String = cmbProfile.Text

        ' Writes to the per-user INI first. nossl is stored inverted from the checkbox, matching
        ' how LoadConfig reads it.
        WriteINI(LocalINI, profile, "server", txtServer.Text)
        WriteINI(LocalINI, profile, "locid", txtLocID.Text)
        WriteINI(LocalINI, profile, "password", txtPassword.Text)
        WriteINI(LocalINI, profile, "nossl", IIf(chkUseSSL.Checked, "0", "1"))
        WriteINI(LocalINI, profile, "logdetail", IIf(chkLogDetail.Checked, "1", "0"))

        If SystemINI > "" Then 'Need admin rights to write so don't be surprised if it fails
            Try
                WriteINI(SystemINI, profile, "server", txtServer.Text)
                WriteINI(SystemINI, profile, "locid", txtLocID.Text)
                WriteINI(SystemINI, profile, "password", txtPassword.Text)
                WriteINI(SystemINI, profile, "nossl", IIf(chkUseSSL.Checked, "0", "1"))
                WriteINI(SystemINI, profile, "logdetail", IIf(chkLogDetail.Checked, "1", "0"))
            Catch ex As Exception

            End Try

        End If

        ' Each extra INI is written only when its path is set, and failures there are ignored so
        ' the local save still succeeds.
        If SysNativeINI > "" Then
            Try
                WriteINI(SysNativeINI, profile, "server", txtServer.Text)
                WriteINI(SysNativeINI, profile, "locid", txtLocID.Text)
                WriteINI(SysNativeINI, profile, "password", txtPassword.Text)
                WriteINI(SysNativeINI, profile, "nossl", IIf(chkUseSSL.Checked, "0", "1"))
                WriteINI(SysNativeINI, profile, "logdetail", IIf(chkLogDetail.Checked, "1", "0"))
            Catch ex As Exception

            End Try
        End If

        MsgBox(GetMsg(Name, "msgSaveConfig", ""), MsgBoxStyle.OkOnly, MessageTitle)
        ' Reloading the profile list makes a newly typed profile name appear, then reselects it.
        LoadProfiles()
        LoadConfig(profile)

    End Sub

    Private Sub TabConfig_Click_1(sender As Object, e As EventArgs) Handles TabConfig.Click

    End Sub

    Private Sub lnkAutosend_Click(sender As Object, e As EventArgs) Handles lnkAutosend.Click
        Dim server As String = txtServer.Text
        server = server.Replace("https://", "")
        server = server.Replace("http://", "")
        If server.IndexOf("/") >= 0 Then
            server = server.Substring(0, server.IndexOf("/"))
        End If
        server = server.Replace(":", ".")
        Dim autosendfolder As String = UserDataPath & "\autosend\" & server

        Try
            ' A missing folder raises an error, which is shown together with the path tried.
            Process.Start(autosendfolder)
        Catch ex As Exception
            MsgBox(ex.Message & " (" & autosendfolder & ")")
        End Try
    End Sub

    Private Sub StatusSplitter_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles StatusSplitter.Panel1.Paint

    End Sub

    Private Sub cmbProfile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProfile.SelectedIndexChanged
        ' Both handlers reload the section named by the combo text. Leaving the box after typing
        ' an unsaved name loads empty defaults and discards unsaved edits.
        LoadConfig(cmbProfile.Text)
    End Sub

    Private Sub cmbProfile_Leave(sender As Object, e As EventArgs) Handles cmbProfile.Leave
        LoadConfig(cmbProfile.Text)

    End Sub

    Private Sub lnkAutosend_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAutosend.LinkClicked

    End Sub

    Private Sub lnkEditConfig_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkEditConfig.LinkClicked
        ' Blocks the form until the editor closes, then reloads the profile list and the default
        ' "settings" section.
        Process.Start(LocalINI).WaitForExit()
        LoadProfiles()
        LoadConfig()


    End Sub

    Private Sub TimerGrid_Tick(sender As Object, e As EventArgs) Handles TimerGrid.Tick
        UpdateProcGrid()
    End Sub

    Private Sub gridProcs_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridProcs.CellContentClick

    End Sub

    Private Sub gridProcs_SelectionChanged(sender As Object, e As EventArgs) Handles gridProcs.SelectionChanged
        Dim profile As String = ""
        If gridProcs.SelectedRows.Count < 1 Then Exit Sub
        ' Column 2 holds the process's arguments. Text after " -profile " selects that profile's
        ' log, e.g. "... -profile shop" gives yyyyMMdd.shop.log; the +9 lands on the trailing
        ' space, which Trim removes.
        Dim args As String = gridProcs.SelectedRows(0).Cells(2).Value
        If IsNothing(args) Then Exit Sub
        If args.IndexOf(" -profile ") > 0 Then
            profile = args.Substring(args.IndexOf(" -profile ") + 9).Trim
            logfile = LogFolder & "\" & Now.ToString("yyyyMMdd") & "." & profile & ".log"

        Else
            logfile = LogFolder & "\" & Now.ToString("yyyyMMdd") & ".log"

        End If
        logselected = True
        ' If that log doesn't exist yet, the next tick falls back to today's default log.
        If Not IO.File.Exists(logfile) Then logselected = False
        lastd = DateSerial(1970, 1, 1)
        GridLog.Rows.Clear()
        ' A short interval plus restarting the timer makes the new log load almost at once. The
        ' tick sets the interval back to 2 s.
        TimerStatus.Interval = 500
        TimerStatus.Stop()
        TimerStatus.Start()
    End Sub

    Private Sub GridLog_SelectionChanged(sender As Object, e As EventArgs) Handles GridLog.SelectionChanged

    End Sub

    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        Dim sout As String = ""
        Dim serr As String = ""
        If RunNodeClient({"-settings"}, True, sout, serr) Then
            sout = sout.Replace(vbLf, vbCrLf)
            If sout.Contains("password=") Then
                ' Each character after "password=" up to the carriage return is replaced by '*'.
                ' The length doesn't change, so the loop bound stays valid, and only the first
                ' occurrence is masked.
                For pwdpos = sout.IndexOf("password=") + 9 To sout.Length - 1
                    If sout.Substring(pwdpos, 1) = vbCr Then Exit For
                    sout = sout.Remove(pwdpos, 1).Insert(pwdpos, "*")
                Next
            End If

            Dim fs As New FormSettings()
            fs.Text = MessageTitle
            fs.SetTextMessage(sout)
            fs.ShowDialog()
        Else
            MsgBox(serr, MsgBoxStyle.Exclamation, ErrorTitle)
        End If

    End Sub

    Private Sub lnkGSDownload_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub UpdateProcGrid()
        Static prev As String = ""
        Dim procs As String = ServerProcs()
        Dim plines() As String
        ' The last process listing is cached. If nothing changed, the grid and the polling
        ' interval are left alone.
        If prev = procs Then Exit Sub
        prev = procs

        gridProcs.Rows.Clear()
        plines = procs.Split(vbLf)
        For pline = 0 To plines.Length - 1
            Dim pfields As String() = plines(pline).Split(vbTab)
            Dim newrow As New DataGridViewRow
            newrow.CreateCells(gridProcs)
            ' A line needs at least as many tab fields as the grid has columns; extra fields are
            ' ignored and shorter lines, such as a trailing empty one, are skipped.
            If pfields.Length >= newrow.Cells.Count Then
                For pfield As Integer = 0 To newrow.Cells.Count - 1
                    newrow.Cells(pfield).Value = pfields(pfield)
                Next
                gridProcs.Rows.Add(newrow)
            End If
        Next

        ' After any change, polling slows to 10 s until Start or Stop speeds it up again.
        TimerGrid.Interval = 10000
    End Sub

    Private Sub btnRunAsAdmin_Click(sender As Object, e As EventArgs) Handles btnRunAsAdmin.Click
        Dim startInfo As ProcessStartInfo = New ProcessStartInfo(Application.ExecutablePath)
        startInfo.UseShellExecute = True
        startInfo.Verb = "runas"

        Try
            ' The "runas" verb starts an elevated copy. The current instance exits only if that
            ' start succeeds, so a declined prompt leaves it running.
            Process.Start(startInfo)
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnLanguage_Click(sender As Object, e As EventArgs) Handles btnLanguage.Click

    End Sub

    Private Sub chkUseSSL_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseSSL.CheckedChanged
        Dim server As String = txtServer.Text
        ' Switches only the scheme in the server text; the rest of the address is kept.
        If chkUseSSL.Checked Then
            server = server.Replace("http:", "https:")
        Else
            server = server.Replace("https:", "http:")
        End If
        txtServer.Text = server

    End Sub

    Private Sub txtServer_TextChanged(sender As Object, e As EventArgs) Handles txtServer.TextChanged

    End Sub

    Private Sub txtServer_LostFocus(sender As Object, e As EventArgs) Handles txtServer.LostFocus
        Dim server As String = txtServer.Text
        If Not server.StartsWith("http") Then
            server = "http://" & server
        End If
        If chkUseSSL.Checked Then
            server = server.Replace("http:", "https:")
        Else
            server = server.Replace("https:", "http:")
        End If
        txtServer.Text = server

    End Sub

    Private Sub btnInstallGhostscript_Click(sender As Object, e As EventArgs) Handles btnInstallGhostscript.Click
        btnInstallGhostscript.Enabled = False
        ' The process id in the temporary file name keeps two running instances from using the
        ' same installer file.
        Dim gsexe As String = TempFolder & "cp.GhostScriptInstall." & Process.GetCurrentProcess.Id.ToString & ".exe"
        Dim sout As String = ""
        Dim serr As String = ""
        ' If the node client can't produce the installer, the button stays disabled.
        If Not RunNodeClient({"-installgs", gsexe}, True, sout, serr) Then
            Exit Sub
        End If
        Try
            ' Runs the installer with "/S" and waits for it, polling every 100 ms on the UI
            ' thread. The program then restarts itself so FormMain_Load checks gspath again.
            Dim p As Process = Process.Start(gsexe, "/S")
            While p.HasExited = False
                Threading.Thread.Sleep(100)
            End While
            Process.Start(Application.ExecutablePath)
            Application.Exit()

        Catch ex As Exception
            btnInstallGhostscript.Enabled = True

        End Try

    End Sub
    Private Sub btnCancelGS_Click(sender As Object, e As EventArgs)
        cancelGSInstall = True
    End Sub
End Class
End Namespace
