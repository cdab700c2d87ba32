Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the built programs (bin/ at the root) the way a user does.
Module Programs
    ''' <summary>
    ''' bin/ sits two folders above the test assembly's folder. Manager.UseNewFolders also puts it
    ''' first on PATH.
    ''' </summary>
    Public ReadOnly BinFolder As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "bin"))

    Public Function Run(program As String, ParamArray args As String()) As String
        ' Each argument is wrapped in quotes, so a title with spaces such as "Invoice 7" reaches
        ' the program as one argument.
        Dim info As New ProcessStartInfo(IO.Path.Combine(BinFolder, program), String.Join(" ", args.Select(Function(a) """" & a & """")))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Carriage returns are removed, so the expected texts can use vbLf alone.
            Return output.Replace(vbCr, "")
        End Using
    End Function
End Module
