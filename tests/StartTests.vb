Imports Xunit
Imports cp20c

' cp20c.exe started as a user starts it, and its service and startup shortcut.
Public Class StartTests

    Private Shared Function Start(args As String) As Process
        Return Process.Start(New ProcessStartInfo(IO.Path.Combine(BinFolder, "cp20c.exe"), args) With {.UseShellExecute = False})
    End Function

    Private Shared Function WindowTitles() As String
        Dim xwininfo As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return xwininfo.StandardOutput.ReadToEnd()
    End Function

    <Fact>
    Public Sub LangArgumentPicksTheLanguageOfTheWindowForThatRun()
        Dim folder As String = Manager.UseNewFolders()
        For Each run As String() In {({"/lang=de", "Druck-Client-Verwaltung"}), ({"-LANG=fr", "Gestionnaire du client d'impression"})}
            Dim p As Process = Start(run(0))
            Assert.True(Manager.WaitFor(Function() WindowTitles().Contains("""" & run(1) & """"), 30))
            p.Kill()
        Next
        IO.Directory.Delete(folder, True)
    End Sub
End Class
