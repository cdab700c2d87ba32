' Stand-in for the Windows print spooler, with only what cpprint calls of System.Printing (Windows' own
' framework) and of the RawPrint package. The folder "spool" beside the program holds the queues: each
' queue is a folder, which may hold the files "driver", "location" and "attributes" (a number). A printed
' job is a copy of the file in its queue's folder, named after its title with ".job" added.
Namespace System.Printing
    Public Class LocalPrintServer
        Friend Shared ReadOnly SpoolFolder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "spool")

        Public Function GetPrintQueues() As PrintQueueCollection
            Dim queues As New PrintQueueCollection
            If IO.Directory.Exists(SpoolFolder) Then
                For Each folder As String In IO.Directory.GetDirectories(SpoolFolder).OrderBy(Function(f) f)
                    queues.Add(New PrintQueue(folder))
                Next
            End If
            Return queues
        End Function
    End Class

    Public Class PrintQueueCollection
        Inherits List(Of PrintQueue)
    End Class

    Public Class PrintQueue
        Private ReadOnly folder As String

        Friend Sub New(folder As String)
            Me.folder = folder
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(folder)
            End Get
        End Property

        Public ReadOnly Property QueueDriver As PrintDriver
            Get
                Return New PrintDriver(Field("driver"))
            End Get
        End Property

        Public ReadOnly Property Location As String
            Get
                Return Field("location")
            End Get
        End Property

        Public ReadOnly Property QueueAttributes As Integer
            Get
                Return Val(Field("attributes"))
            End Get
        End Property

        Private Function Field(file As String) As String
            Dim path As String = IO.Path.Combine(folder, file)
            If Not IO.File.Exists(path) Then Return ""
            Return IO.File.ReadAllText(path).Trim()
        End Function
    End Class

    Public Class PrintDriver
        Public ReadOnly Property Name As String

        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class
End Namespace

Namespace RawPrint
    Public Class Printer
        Public Sub PrintRawFile(printer As String, path As String, documentName As String, paused As Boolean)
            Dim queue As String = IO.Path.Combine(System.Printing.LocalPrintServer.SpoolFolder, printer)
            If printer = "" OrElse Not IO.Directory.Exists(queue) Then
                Throw New IO.IOException("The printer name is invalid.")
            End If
            IO.File.Copy(path, IO.Path.Combine(queue, documentName & ".job"), True)
        End Sub
    End Class
End Namespace
