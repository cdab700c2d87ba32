Imports Xunit

Public Class CpprintTests
    Implements IDisposable

    ''' <summary>
    ''' The spool folder under bin/ holds one subfolder per printer queue, and each queue setting is
    ''' a small file named after its field; the tests below expect cpprint.exe to read queues from
    ''' here and write jobs here.
    ''' </summary>
    Private ReadOnly spool As String = IO.Path.Combine(BinFolder, "spool")
    Private ReadOnly file As String = IO.Path.GetTempFileName()

    ''' <summary>
    ''' The Label queue gets no driver file, so its line in the list is expected to end with an
    ''' empty driver after the tab.
    ''' </summary>
    Public Sub New()
        AddQueue("Laser", "driver", "PCL 6")
        AddQueue("Fax", "attributes", "32768")
        AddQueue("Label", "attributes", "32767")
        IO.File.WriteAllText(file, "raw bytes")
    End Sub

    Private Sub AddQueue(name As String, field As String, value As String)
        IO.Directory.CreateDirectory(IO.Path.Combine(spool, name))
        IO.File.WriteAllText(IO.Path.Combine(spool, name, field), value)
    End Sub

    ''' <summary>
    ''' The spool is deleted recursively, so this also removes the .job files left by the print
    ''' test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(spool, True)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ListShowsQueuesBelowAttribute32768InAnyCase()
        ' The expected lines are name, tab and driver, sorted by name. Fax (attributes 32768) is
        ' left out, while Label (32767) stays.
        Assert.Equal("Label" & vbTab & vbLf & "Laser" & vbTab & "PCL 6" & vbLf, Run("cpprint.exe", "/list"))
        Assert.Equal(Run("cpprint.exe", "/list"), Run("cpprint.exe", "-LIST"))
    End Sub

    <Fact>
    Public Sub PrintCopiesTheFileAsAJobNamedAfterTheTitle()
        ' A successful print writes nothing to standard output. Without a title, the job file is
        ' named just ".job".
        Assert.Equal("", Run("cpprint.exe", file, "Laser", "Invoice 7"))
        Assert.Equal("raw bytes", IO.File.ReadAllText(IO.Path.Combine(spool, "Laser", "Invoice 7.job")))
        Run("cpprint.exe", file, "Laser")
        Assert.Equal("raw bytes", IO.File.ReadAllText(IO.Path.Combine(spool, "Laser", ".job")))
    End Sub

    <Fact>
    Public Sub ErrorsGiveUsageMissingFileAndPrinterMessages()
        Const usage As String = "Usage: cpprint.exe ""filename"" ""printername"" [""title""]" & vbLf
        Assert.Equal(usage, Run("cpprint.exe"))
        Assert.Equal(usage, Run("cpprint.exe", file))
        ' With a printer given, "/list" is taken as a filename rather than as the list option.
        Assert.Equal("File ""/list"" does not exist" & vbLf, Run("cpprint.exe", "/list", "Laser"))
        Assert.Equal("Error The printer name is invalid. printing to Nobody" & vbLf, Run("cpprint.exe", file, "Nobody"))
    End Sub
End Class
