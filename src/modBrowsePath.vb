' Opens paths through the Windows shell with ShellExecuteEx, each public function passing a
' different verb to ShellPath. ShellPath fills a SHELLEXECUTEINFO with the verb, the path and a
' normal window state. On failure it shows the system's error text in a message box and returns
' False instead of throwing.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Module modBrowsePath
    ''' <summary>
    ''' Sequential layout with the Auto character set, so the string fields match the wide or narrow
    ''' ShellExecuteEx entry point that the Auto Declare below selects.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Public Structure SHELLEXECUTEINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public hwnd As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public lpVerb As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpFile As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpParameters As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpDirectory As String
        Public nShow As Integer
        Public hInstApp As IntPtr
        Public lpIDList As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public lpClass As String
        Public hkeyClass As IntPtr
        Public dwHotKey As Integer
        Public hIcon As IntPtr
        Public hProcess As IntPtr
    End Structure
    Private Const SW_NORMAL As Integer = 1
    Private Const SW_SHOW As Integer = 5
    Private Const SW_HIDE As Integer = 0
    Public Declare Auto Function ShellExecuteEx Lib "Shell32" _
     (ByRef lpExecInfo As SHELLEXECUTEINFO) As Boolean
    Public Function BrowsePath(ByVal hwndParent As IntPtr, ByVal Path As String) As Boolean
        BrowsePath = ShellPath(hwndParent, "explore", Path)
    End Function
    Public Function ShellApp(ByVal hwndParent As IntPtr, ByVal Path As String) As Boolean
        ' A Nothing verb lets the shell use the file type's default action.
        ShellApp = ShellPath(hwndParent, Nothing, Path)
    End Function
    Public Function OpenFilePath(ByVal hwndParent As IntPtr, ByVal Path As String) As Boolean
        OpenFilePath = ShellPath(hwndParent, "open", Path)
    End Function
    Public Function EditFilePath(ByVal hwndParent As IntPtr, ByVal Path As String) As Boolean
        EditFilePath = ShellPath(hwndParent, "edit", Path)
    End Function
    Public Function PrintFilePath(ByVal hwndParent As IntPtr, ByVal Path As String) As Boolean
        PrintFilePath = ShellPath(hwndParent, "print", Path)
    End Function
    Public Function FindFilePath(ByVal hwndParent As IntPtr, ByVal Path As String) As Boolean
        Dim FolderPath As String
        FolderPath = Trim(Path)
        ' The find verb gets the path with a trailing backslash, which is added if missing.
        If Right(FolderPath, 1) <> "\" Then FolderPath = FolderPath & "\"
        FindFilePath = ShellPath(hwndParent, "find", FolderPath)
    End Function
    Private Function ShellPath(ByVal hwnd As IntPtr, ByVal Cmd As String, ByVal Path As String) As Boolean
        Dim info As New SHELLEXECUTEINFO
        ' cbSize must hold the marshaled size of the structure for the shell to accept the call.
        info.cbSize = Marshal.SizeOf(info)
        info.lpVerb = Cmd
        info.lpFile = Path
        info.nShow = SW_NORMAL
        If ShellExecuteEx(info) = False Then
            ' The Win32 error code is used only for its message text.
            Dim ex As New Win32Exception(Marshal.GetLastWin32Error())
            MessageBox.Show(ex.Message, "Error")
            Return False
        End If
        Return True
    End Function
End Module
