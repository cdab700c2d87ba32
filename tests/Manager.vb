Imports cp20c

' cp20c in the tests' process, joined as its start joins it: Initialize, then FormMain shown. Its folders
' (APPDATA, ALLUSERSPROFILE) are in a new temporary folder; sc.exe is found on PATH in bin/.
Public Class Manager
    Implements IDisposable

    Public ReadOnly Folder As String = UseNewFolders()
    Public Form As FormMain

    Public Sub New(Optional ini As String = "")
        If ini > "" Then
            IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "appdata", "TORNERIO", "cp20c"))
            IO.File.WriteAllText(IO.Path.Combine(Folder, "appdata", "TORNERIO", "cp20c", "cp20c.ini"), ini)
        End If
        Initialize()
        Open()
    End Sub

    Public Sub Open()
        Form = New FormMain
        Form.Show()
        Application.DoEvents()
    End Sub

    ' A new temporary folder for APPDATA and ALLUSERSPROFILE, given as Windows gives them, with backslashes
    ' (MONO_IOMAP maps them).
    Public Shared Function UseNewFolders() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "cp20c-" & Guid.NewGuid.ToString("N"))
        Environment.SetEnvironmentVariable("APPDATA", folder.Replace("/", "\") & "\appdata")
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", folder.Replace("/", "\") & "\all")
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(BinFolder) Then
            Environment.SetEnvironmentVariable("PATH", BinFolder & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        End If
        Return folder
    End Function

    ' Runs click and answers the message box that it shows with result; gives the box's title and text.
    Public Shared Function Answer(click As Action, Optional result As DialogResult = DialogResult.OK) As String
        Dim seen As String = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" Then
                        timer.Stop()
                        seen = box.Text & ": " & box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                        box.DialogResult = result
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        click()
        timer.Dispose()
        Return seen
    End Function

    ' Lets the window work until condition holds, for some seconds at most.
    Public Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 15) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not condition() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Return condition()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        If IsServerRunning() Then StopServerOrService()
        If IsService() Then UninstallService()
        Global.My.MySettings.Default.Language = "en"
        Global.My.MySettings.Default.Save()
        IO.Directory.Delete(Folder, True)
    End Sub
End Class
