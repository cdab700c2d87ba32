' Declares the late-bound COM interface of a Windows Script Host shortcut: a caller sets target,
' arguments, working directory, icon and window style, then writes the shortcut with Save.
Imports System.Runtime.InteropServices

Namespace IWshRuntimeLibrary
    ''' <summary>
    ''' TypeIdentifier lets this embedded copy match the COM type by its GUID; FullName is the
    ''' default member, matching its DispId 0.
    ''' </summary>
    <ComImport()> <Reflection.DefaultMember("FullName")> <Guid("F935DC23-1CF0-11D0-ADB9-00C04FD58A0B")> <InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> <TypeIdentifier()> _
    Public Interface IWshShortcut
        <DispId(0)> ReadOnly Property FullName() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(1000)> Property Arguments() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(1001)> Property Description() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(1003)> Property IconLocation() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(1005)> Property TargetPath() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(1006)> Property WindowStyle() As Integer
        <DispId(1007)> Property WorkingDirectory() As <MarshalAs(UnmanagedType.BStr)> String
        <DispId(2001)> Sub Save()
    End Interface
End Namespace
