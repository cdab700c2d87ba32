' Stand-in for Windows Script Host's WScript.Shell, built into cp20c where Windows' own is missing; CreateObject
' finds it by its ProgId. Only what cp20c calls: CreateShortcut(path) gives a shortcut whose Save writes its fields into
' the file as text, one "name=value" a line.
<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function CreateShortcut(path As String) As IWshRuntimeLibrary.IWshShortcut
        Return New WshShortcut(path)
    End Function
End Class

Public Class WshShortcut
    Implements IWshRuntimeLibrary.IWshShortcut

    Public ReadOnly Property FullName As String Implements IWshRuntimeLibrary.IWshShortcut.FullName
    Public Property Arguments As String Implements IWshRuntimeLibrary.IWshShortcut.Arguments
    Public Property Description As String Implements IWshRuntimeLibrary.IWshShortcut.Description
    Public Property IconLocation As String Implements IWshRuntimeLibrary.IWshShortcut.IconLocation
    Public Property TargetPath As String Implements IWshRuntimeLibrary.IWshShortcut.TargetPath
    Public Property WindowStyle As Integer = 1 Implements IWshRuntimeLibrary.IWshShortcut.WindowStyle
    Public Property WorkingDirectory As String Implements IWshRuntimeLibrary.IWshShortcut.WorkingDirectory

    Friend Sub New(path As String)
        FullName = path
    End Sub

    Public Sub Save() Implements IWshRuntimeLibrary.IWshShortcut.Save
        IO.File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "Arguments=" & Arguments, "Description=" & Description,
                                         "WorkingDirectory=" & WorkingDirectory, "IconLocation=" & IconLocation, "WindowStyle=" & WindowStyle})
    End Sub
End Class
