' Command-line entry point with two modes. With exactly one argument of /list or -list, it writes
' each local print queue's name and driver. Otherwise it takes a file path, a printer name and an
' optional title, checks that the file exists, and sends it to RawPrint.Printer. Any printing
' error is reported on the console.
Imports System.Printing
Imports RawPrint

Module Module1
	Public Sub Main()
		Dim params As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        ' The argument is lower-cased, so /LIST or -List also match; any other single argument
        ' falls through to the usage message.
        If params.Count = 1 AndAlso (params.Item(0).ToLower = "/list" Or params.Item(0).ToLower = "-list") Then
            Dim ps As New LocalPrintServer
            Dim pqs As PrintQueueCollection
            Dim pq As System.Printing.PrintQueue
            pqs = ps.GetPrintQueues
            For Each pq In pqs
                ' Only queues whose attribute flags are numerically below 32768 are listed, so a
                ' queue with that flag bit or any higher one set is skipped.
                If pq.QueueAttributes < 32768 Then
                    Console.Out.WriteLine(pq.Name & vbTab & pq.QueueDriver.Name)
                    If Debugger.IsAttached Then
                        Console.Out.WriteLine(pq.Location & " " & pq.QueueAttributes.ToString)
                    End If
                End If

            Next
            If Debugger.IsAttached Then Console.ReadKey()
        Else
            ' Fewer than two arguments means the file or printer is missing, so usage is shown
            ' instead.
            If params.Count < 2 Then
                Console.Out.WriteLine("Usage: cpprint.exe ""filename"" ""printername"" [""title""]")
                Exit Sub
            End If
            Dim txtfilename As String
            Dim printerName As String
            Dim printTitle As String
            txtfilename = params(0)
            printerName = params(1)
            printTitle = ""
            If params.Count > 2 Then
                printTitle = params(2)
            End If
            If Not System.IO.File.Exists(txtfilename) Then
                Console.Out.WriteLine("File """ & txtfilename & """ does not exist")
                Exit Sub
            End If
            Dim ptp As New RawPrint.Printer
            Try
                ' Exceptions from printing are caught so the program ends with a message naming
                ' the printer rather than crashing.
                ptp.PrintRawFile(printerName, txtfilename, printTitle, False)
            Catch ex As Exception
                Console.Out.WriteLine("Error " & ex.Message & " printing to " & printerName)
            End Try

            params = Nothing
        End If
	End Sub

End Module
