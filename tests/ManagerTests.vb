Imports Xunit
Imports cp20c

Public Class ManagerTests
    ''' <summary>
    ''' Each section becomes a profile. The settings section has nossl=1 and an http server; branch
    ''' has nossl=0 and an https server.
    ''' </summary>
    Private Const Ini As String = "[settings]" & vbLf & "server=http://main.example" & vbLf & "locid=7" & vbLf & "password=secret" & vbLf & "nossl=1" & vbLf &
                                  "[branch]" & vbLf & "server=https://branch.example" & vbLf & "locid=8" & vbLf & "nossl=0" & vbLf

    <Fact>
    Public Sub WindowOpensWithCaptionsProfilesSettingsAndToolbar()
        ' Manager writes Ini as cp20c.ini into the temporary APPDATA before Initialize runs, so
        ' the form loads these profiles.
        Using m As New Manager(Ini)
            With m.Form
                Assert.Equal("Print Client Manager", .Text)
                Assert.Equal("Configuration", .TabConfig.Text)
                Assert.Equal("Arguments", .colArgs.HeaderText)
                Assert.Equal("Start the client", .btnStart.Text)
                ' Profiles are expected in the order of their sections in the file, with the first
                ' one selected.
                Assert.Equal({"settings", "branch"}, .cmbProfile.Items.Cast(Of String))
                Assert.Equal("http://main.example", .txtServer.Text)
                Assert.Equal("7", .txtLocID.Text)
                Assert.False(.chkUseSSL.Checked)
                Assert.True(.btnStart.Enabled)
                ' The client is not running yet, so Start is enabled and Stop is disabled.
                Assert.False(.btnStop.Enabled)
                Assert.True(.btnInstallGhostscript.Enabled)
                Assert.True(.btnOpenLog.Enabled)
            End With
        End Using
    End Sub

    <Fact>
    Public Sub LanguageSwitchesCaptionsAtOnceAndAtTheNextStart()
        Using m As New Manager()
            ' The fourth entry of the language menu is expected to switch to German at once: both
            ' the form caption and MessageTitle change, and the choice is saved in settings.
            m.Form.btnLanguage.DropDownItems(3).PerformClick()
            Assert.Equal("Druck-Client-Verwaltung", m.Form.Text)
            Assert.Equal("Druck-Client", MessageTitle)
            Assert.Equal("de", Global.My.MySettings.Default.Language)
            ' Closing the form, calling Initialize again and opening a new form mimics a restart,
            ' which should pick up the saved language. Manager.Dispose resets Language to "en".
            m.Form.Close()
            Initialize()
            m.Open()
            Assert.Equal("Konfiguration", m.Form.TabConfig.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheProfileAndTheServerFollowsTheSslBox()
        Using m As New Manager(Ini)
            With m.Form
                ' Focus only works on visible controls, so the configuration tab is shown before
                ' the focus moves that follow.
                .Tabs.SelectedTab = .TabConfig
                .cmbProfile.SelectedIndex = 1
                Assert.Equal("https://branch.example", .txtServer.Text)
                .txtServer.Focus()
                .txtServer.Text = "branch.example:8080"
                ' Leaving txtServer adds the scheme to a bare host:port. It becomes https here
                ' because branch has nossl=0; unchecking the SSL box then turns it into http.
                .txtLocID.Focus()
                Assert.Equal("https://branch.example:8080", .txtServer.Text)
                .chkUseSSL.Checked = False
                Assert.Equal("http://branch.example:8080", .txtServer.Text)
                ' Answer clicks Save, dismisses the message box and returns "title: text".
                Assert.Equal("Print Client: The configuration has been saved.", Manager.Answer(AddressOf .btnSaveConfig.PerformClick))
                ' Only the branch section is rewritten, with nossl stored as "1". The settings
                ' section keeps its server.
                Assert.Equal("http://branch.example:8080", ReadINI(LocalINI, "branch", "server", ""))
                Assert.Equal("1", ReadINI(LocalINI, "branch", "nossl", ""))
                Assert.Equal("http://main.example", ReadINI(LocalINI, "settings", "server", ""))
                Assert.Equal("http://branch.example:8080", .txtServer.Text)
                Assert.Equal("Print Client: " & .txtPassword.Text, Manager.Answer(AddressOf .btnShowPassword.PerformClick))
            End With
        End Using
    End Sub

    <Fact>
    Public Sub TestAsksTheServerAndTellsAFailure()
        ' The listener answers a single request with "hello " plus the request path. It is closed
        ' before the second click, so that test must fail.
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:18093/")
        listener.Start()
        listener.BeginGetContext(Sub(r)
                                     Dim context As Net.HttpListenerContext = listener.EndGetContext(r)
                                     Dim body As Byte() = Text.Encoding.UTF8.GetBytes("hello " & context.Request.Url.AbsolutePath)
                                     context.Response.OutputStream.Write(body, 0, body.Length)
                                     context.Response.Close()
                                 End Sub, Nothing)
        Using m As New Manager()
            With m.Form
                .Tabs.SelectedTab = .TabConfig
                .txtServer.Text = "http://127.0.0.1:18093/ping"
                ' Contains is used because the message box shows more text around the server's
                ' answer.
                Assert.Contains("answered: hello /ping", Manager.Answer(AddressOf .btnTestConfig.PerformClick))
                listener.Close()
                Assert.Contains("failed", Manager.Answer(AddressOf .btnTestConfig.PerformClick))
            End With
        End Using
    End Sub

    ' Under Mono the WebBrowser renders nothing, so the masked text itself is not to be read here.
    <Fact>
    Public Sub InfoOpensTheSettingsWindowAtItsKeptPlace()
        Using m As New Manager(Ini)
            Dim shown As String = Nothing
            ' The second PerformClick is asserted only after it returns, which requires
            ' PerformClick to block while the settings window is open. The timer ticks meanwhile
            ' and records the window's title and bounds, moves it to a new rectangle, and closes
            ' it.
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       Dim info As FormSettings = Application.OpenForms.OfType(Of FormSettings).FirstOrDefault()
                                       If info Is Nothing Then Exit Sub
                                       shown = info.Text & " " & info.Bounds.ToString()
                                       info.Bounds = New Rectangle(30, 40, 500, 300)
                                       info.Close()
                                   End Sub
            timer.Start()
            m.Form.btnInfo.PerformClick()
            Assert.StartsWith("Print Client ", shown)
            ' On this second opening the window should come back at the rectangle set during the
            ' first, so the recorded bounds equal it.
            m.Form.btnInfo.PerformClick()
            timer.Dispose()
            Assert.Equal("Print Client " & New Rectangle(30, 40, 500, 300).ToString(), shown)
        End Using
    End Sub

    <Fact>
    Public Sub WindowPlaceComesBack()
        Using m As New Manager()
            ' The window's bounds should survive a close and reopen within the same process.
            m.Form.Bounds = New Rectangle(40, 50, 640, 420)
            m.Form.Close()
            m.Open()
            Assert.Equal(New Rectangle(40, 50, 640, 420), m.Form.Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub IniKeysMatchInAnyCaseAndOtherLinesStay()
        Dim file As String = IO.Path.GetTempFileName()
        ' The file mixes a comment line, a capitalised section, spaces around "=", a blank line,
        ' and a second section with the same key.
        IO.File.WriteAllText(file, "; note" & vbLf & "[Settings]" & vbLf & "Server = a" & vbLf & vbLf & "[other]" & vbLf & "server=b" & vbLf)
        Assert.Equal("a", ReadINI(file, "settings", "SERVER", "none"))
        Assert.Equal("none", ReadINI(file, "settings", "locid", "none"))
        WriteINI(file, "SETTINGS", "server", "c")
        WriteINI(file, "settings", "locid", "9")
        WriteINI(file, "new", "x", "1")
        ' The matched key is rewritten as "server=c" without spaces, and the new locid is added
        ' right after it, before the blank line. The unknown section is appended at the end, and
        ' all other lines stay as they were.
        Assert.Equal({"; note", "[Settings]", "server=c", "locid=9", "", "[other]", "server=b", "[new]", "x=1"}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MessagesFallBackToEnglishThenTheDefault()
        Using m As New Manager()
            ' A copy of the message file holding only btnStart is used. btnStop falls back to the
            ' English text, and a key found nowhere gives the default.
            IO.File.WriteAllText(MsgsFile & ".test", "[FormMain]" & vbLf & "btnStart=Los" & vbLf)
            MsgsFile &= ".test"
            Assert.Equal("Los", GetMsg("FormMain", "btnStart", "x"))
            Assert.Equal("Stop the client", GetMsg("FormMain", "btnStop", "x"))
            Assert.Equal("x", GetMsg("FormMain", "nothing", "x"))
        End Using
    End Sub
End Class
