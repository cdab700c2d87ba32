' Fills the client's process-wide path fields and constants at startup, and provides small string
' helpers for splitting and rewriting file paths. Initialize sets the path fields, which stay
' Nothing until it runs. It builds the per-user data folder, an optional LocalSystem-profile INI
' location for administrators, the log and home folders and the message files, then reads
' settings. The local INI path can be replaced by the first line that RunNodeClient returns for
' "-settings". The path helpers accept either slash, but when a path has any "/" they ignore "\".
Imports IWshRuntimeLibrary
Imports System.Security.Principal

Namespace cp20c
Module Module2
	Public Const SERVERINI = "cp20c.ini"
	Public Const SERVICENAME = "cp20c_svc"
	Public Const SERVICEDESC = "CirrusPrint 2.0 Client"
	Public Const STARTUPLINK = "CirrusPrint Client"

	Public Const NODE = "cp20c.node.exe"
	Public Const CLIENT = "cp20c.node.js"
	Public HomeFolder As String
	Public TempFolder As String
	Public LogFolder As String
	Public RuntimeFolder As String
	Public LocalINI As String
	Public UserDataPath As String
	Public StartupLog As String
	Public StartupErr As String
	Public ComSpec As String
	Public StartupLinkFile As String
    Public PidFile As String
    Public DieFile As String
    Public AutosendFolder As String
    Private myexe As String

    Public SystemINI As String = ""
    Public SysNativeINI As String = ""

	Sub Initialize()
        Dim dir2 As String = ""

		ComSpec = Environment.GetEnvironmentVariable("ComSpec")
		' An unset ComSpec compares equal to "" in VB, so this falls back to cmd.exe found through
		' PATH.
		If ComSpec = "" Then ComSpec = "cmd.exe"

		'
		' init important folders
		'

		UserDataPath = Environment.GetEnvironmentVariable("APPDATA") & "\TORNERIO\cp20c"
		If Not IO.Directory.Exists(UserDataPath) Then
			IO.Directory.CreateDirectory(UserDataPath)
		End If

        ' For administrators, prepares the folder a LocalSystem service would use; SystemINI is
        ' set only if that folder exists afterwards.
        If IsAdminUser() Then
            dir2 = Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\System32\config\systemprofile\AppData\Roaming\TORNERIO\cp20c"
            If Not IO.Directory.Exists(dir2) Then
                IO.Directory.CreateDirectory(dir2)
            End If
            If IO.Directory.Exists(dir2) Then
                SystemINI = dir2 & "\" & SERVERINI
            End If
            Try
                ' Sysnative lets a 32-bit process reach the real System32 past file-system
                ' redirection; any failure here is swallowed and leaves SysNativeINI empty.
                dir2 = dir2.Replace("\System32", "\Sysnative")
                If Not IO.Directory.Exists(dir2) Then
                    IO.Directory.CreateDirectory(dir2)
                End If
                If IO.Directory.Exists(dir2) Then
                    SysNativeINI = dir2 & "\" & SERVERINI
                End If
            Catch ex As Exception
            End Try
        End If

		StartupLog = UserDataPath & "\startup.log"
		StartupErr = UserDataPath & "\startup.err"

		LogFolder = UserDataPath & "\logs"
		' A service running as LocalSystem logs under the all-users profile instead of the
		' per-user folder.
		If IsService() AndAlso ServiceLogon() = "LocalSystem" Then
			LogFolder = Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\TORNERIO\cp20c\logs"
		End If
		If Not IO.Directory.Exists(LogFolder) Then IO.Directory.CreateDirectory(LogFolder)

		TempFolder = IO.Path.GetTempPath()

		' DirName drops the trailing separator, so later joins add "\" themselves.
		HomeFolder = DirName(Reflection.Assembly.GetExecutingAssembly.Location)
        If Diagnostics.Debugger.IsAttached Then
            HomeFolder = "m:\u0\cp20\client"
        End If

		'
		' message and text initializations
		'

		SettingsKeyRoot = DirName(System.Windows.Forms.Application.UserAppDataRegistry.Name)

		' language
		Language = My.Settings.Language
		' A lang argument overrides the saved setting, e.g. lang=de names msgs.de.ini.
		If ArgExists("lang") Then Language = ArgValue("lang")
		MsgsFile = UserDataPath & "\msgs." & Language & ".ini"
		EngMsgsFile = UserDataPath & "\msgs.eng.ini"

		LocalINI = UserDataPath & "\" & SERVERINI
		PidFile = UserDataPath & "\cp20c.pid"
        DieFile = UserDataPath & "\cp20c.die"

        Dim local_ini As String = ""
        Dim local_cfg As String = ""
        RunNodeClient(New String() {"-settings"}, True, local_ini, local_cfg)
        ' Only the first line of the output is kept, with any CR removed, so "C:\x\cp20c.ini"
        ' followed by CRLF and more text gives "C:\x\cp20c.ini".
        If local_ini > "" Then
            LocalINI = local_ini.Split(vbLf).GetValue(0)
            LocalINI = LocalINI.Replace(vbCr, "")
        End If

        IsAdminUser()

        ' Dropping every CR before expanding each LF to CRLF keeps mixed endings from doubling up.
        Dim msgs_es As String = My.Resources.msgs_es.Replace(vbCr, "").Replace(vbLf, vbCrLf)
        PutFile(UserDataPath & "\msgs.es.ini", msgs_es)

        Dim msgs_de As String = My.Resources.msgs_de.Replace(vbCr, "").Replace(vbLf, vbCrLf)
        PutFile(UserDataPath & "\msgs.de.ini", msgs_de)

        Dim msgs_fr As String = My.Resources.msgs_fr.Replace(vbCr, "").Replace(vbLf, vbCrLf)
        PutFile(UserDataPath & "\msgs.fr.ini", msgs_fr)

        ' This runs after the es, de and fr files are written, so those are found; any other
        ' missing language falls back to English, which is written next, before the titles are
        ' read.
        If Not IO.File.Exists(MsgsFile) Then MsgsFile = EngMsgsFile
        PutFile(EngMsgsFile, My.Resources.msgs_en)
		MessageTitle = GetMsg("Main", "MessageTitle", "")
		QuestionTitle = GetMsg("Main", "QuestionTitle", "")
		ErrorTitle = GetMsg("Main", "ErrorTitle", "")

		HelpFile = HomeFolder & "\cp20c_help.chm"

		ReadSettings()

		My.User.InitializeWithWindowsUser()

		'
		' other initializations
		'
		StartupLinkFile = Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\" & STARTUPLINK & ".lnk"

		' for debugging
		Dim msg As String = ""
		msg &= "desktop=" + Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + vbLf
		msg &= "commondesktop=" + Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory) + vbLf
        msg &= "documents=" + Environment.GetFolderPath(Environment.SpecialFolder.Personal) + vbLf
        msg &= "commondocuments=" + Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + vbLf
		PutFile(UserDataPath & "\specialfolders.txt", msg)
	End Sub

	'
	' path manipulation
	'

	Friend Function BaseName(path As String) As String
		' Keeps the text after the last "/", or after the last "\" only when there is no "/":
		' "a/b\c.txt" gives "b\c.txt".
		Dim pos As Integer
		pos = InStrRev(path, "/")
		If pos = 0 Then pos = InStrRev(path, "\")
		' if not found: InStrRev returns 0, so result here = 1, so we get it all
		Return Mid(path, pos + 1)
	End Function

	''' <summary>
	''' Returns the text before the last separator, without it, or "" when there is none:
	''' "C:\dir\f.txt" gives "C:\dir".
	''' </summary>
	Friend Function DirName(path As String) As String
		Dim pos As Integer
		pos = InStrRev(path, "/")
		If pos = 0 Then pos = InStrRev(path, "\")
		If pos > 0 Then
			Return Mid(path, 1, pos - 1)
		Else
			Return ""
		End If
	End Function

	Friend Function FileExtension(path As String) As String
		Dim pos As Integer
		' Only a dot in the file name counts, so "C:\a.b\f" has no extension.
		pos = InStrRev(path, ".")
		' With no dot pos is 0, which never exceeds the separator positions, so "" is returned;
		' "A.B.TXT" gives "txt".
		If pos > InStrRev(path, "/") And pos > InStrRev(path, "\") Then
			Return LCase(Mid(path, pos + 1))
		Else
			Return ""
		End If
	End Function

	Friend Function ForceExtension(path As String, extension As String) As String
		Dim pos As Integer
		pos = InStrRev(path, ".")
		' A leading dot is dropped so ".pdf" and "pdf" act alike: ("a.txt","pdf") gives "a.pdf",
		' and ("d.x\a","pdf") gives "d.x\a.pdf".
		If Left(extension, 1) = "." Then extension = Mid(extension, 2)
		If pos > InStrRev(path, "/") And pos > InStrRev(path, "\") Then
			Return Mid(path, 1, pos) & extension
		Else
			Return path & "." & extension
		End If
	End Function

	Friend Function TrimExtension(path As String) As String
		Dim pos As Integer
		pos = InStrRev(path, ".")
		' Cuts only at the last dot in the file name: "a.tar.gz" gives "a.tar", while "d.x\a"
		' comes back unchanged.
		If pos > InStrRev(path, "/") And pos > InStrRev(path, "\") Then
			Return Left(path, pos - 1)
		Else
			Return path
		End If
	End Function

End Module
End Namespace
