' Turns a folder name into its file-system path. The SpecialFolders enum lists the supported
' folders, and GetSpecialFolderText gives each value a name. GetSpecialFolder trims a name,
' matches it case-insensitively, and asks either Environment.GetFolderPath or the Windows Script
' Host SpecialFolders collection for the path. The all-users folders try the WSH collection first
' and fall back to the matching per-user .NET folder when it returns nothing. Names not in its
' list are passed straight to the WSH collection.
Option Strict On
Option Explicit On 

Imports System.IO
Module modGetSpecialFolder
    'NOTE: ensure you have added your project a reference to Windows Script Host Object Model 

    Public Enum SpecialFolders
        ''' <summary>
        ''' Values run from 0 in declaration order. A new member needs its own Case in
        ''' GetSpecialFolderText, or that function returns Nothing for it.
        ''' </summary>
        AllUsersDesktop
        AllUsersStartMenu
        AllUsersPrograms
        AllUsersStartup   'These three will only work on NT 5 (2k/xp)
        AppData
        Cookies
        Desktop
        Favorites
        Fonts
        History
        MyDocuments
        MyMusic
        myPictures
        NetHood
        PrintHood
        ProgramFiles
        Programs
        QuickLaunch
        Recent
        SendTo
        StartMenu
        Startup
        System
        Templates
        TempInternet
    End Enum

    ''' <summary>
    ''' ProgramFiles is the one value whose text has a space, and myPictures comes back capitalised
    ''' as "MyPictures". Example: SpecialFolders.Desktop gives "Desktop", which GetSpecialFolder
    ''' lower-cases to "desktop".
    ''' </summary>
    Public Function GetSpecialFolderText(ByVal SpclFldr As SpecialFolders) As String
        Select Case SpclFldr
            Case SpecialFolders.AllUsersDesktop : Return "AllUsersDesktop"
            Case SpecialFolders.AllUsersStartMenu : Return "AllUsersStartMenu"
            Case SpecialFolders.AllUsersPrograms : Return "AllUsersPrograms"
            Case SpecialFolders.AllUsersStartup : Return "AllUsersStartup"
            Case SpecialFolders.AppData : Return "AppData"
            Case SpecialFolders.Cookies : Return "Cookies"
            Case SpecialFolders.Desktop : Return "Desktop"
            Case SpecialFolders.Favorites : Return "Favorites"
            Case SpecialFolders.Fonts : Return "Fonts"
            Case SpecialFolders.History : Return "History"
            Case SpecialFolders.TempInternet : Return "TempInternet"
            Case SpecialFolders.MyDocuments : Return "MyDocuments"
            Case SpecialFolders.MyMusic : Return "MyMusic"
            Case SpecialFolders.myPictures : Return "MyPictures"
            Case SpecialFolders.NetHood : Return "NetHood"
            Case SpecialFolders.PrintHood : Return "PrintHood"
            Case SpecialFolders.ProgramFiles : Return "Program Files"
            Case SpecialFolders.Programs : Return "Programs"
            Case SpecialFolders.QuickLaunch : Return "QuickLaunch"
            Case SpecialFolders.Recent : Return "Recent"
            Case SpecialFolders.SendTo : Return "SendTo"
            Case SpecialFolders.StartMenu : Return "StartMenu"
            Case SpecialFolders.Startup : Return "Startup"
            Case SpecialFolders.System : Return "System"
            Case SpecialFolders.Templates : Return "Templates"
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' fldr is only read, never assigned, despite ByRef. Example: " AllUsersDesktop " becomes
    ''' "allusersdesktop"; if WSH then returns an empty string, the current user's desktop directory
    ''' is returned instead.
    ''' </summary>
    Public Function GetSpecialFolder(ByRef fldr As String) As String
        Dim path As String
        path = Nothing
        ' A fresh WshShell is created on every call, even for names answered by Environment alone,
        ' and is dropped at the end, so nothing is kept between calls.
        Dim oShell As IWshRuntimeLibrary.WshShell
        oShell = New IWshRuntimeLibrary.WshShellClass

        Select Case LCase(Trim(fldr))
            Case "allusersdesktop"
                ' Item takes an Object key, so the name is put into an Object first. With Option
                ' Strict On, the collection and its result need the explicit CType and CStr.
                Dim specFldr As Object = "AllUsersDesktop"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
                ' Len of Nothing is 0, so both an empty and a missing WSH result trigger the
                ' per-user fallback.
                If Len(path) = 0 Then
                    path = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                End If
            Case "allusersstartmenu"
                Dim specFldr As Object = "AllUsersStartMenu"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
                If Len(path) = 0 Then
                    path = Environment.GetFolderPath(System.Environment.SpecialFolder.StartMenu)
                End If
            Case "allusersprograms"
                Dim specFldr As Object = "AllUsersPrograms"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
                If Len(path) = 0 Then
                    path = Environment.GetFolderPath(System.Environment.SpecialFolder.Programs)
                End If
            Case "allusersstartup"
                Dim specFldr As Object = "AllUsersStartup"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
                If Len(path) = 0 Then
                    path = Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)
                End If
            Case "appdata"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
            Case "cookies"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Cookies)
            Case "desktop"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            Case "favorites"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Favorites)
            Case "fonts"
                ' Fonts, NetHood and PrintHood have no fallback, so an empty WSH result is
                ' returned as is.
                Dim specFldr As Object = "Fonts"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
            Case "history"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.History)
            Case "mydocuments"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
            Case "mymusic"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic)
            Case "mypictures"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
            Case "nethood"
                Dim specFldr As Object = "NetHood"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
            Case "printhood"
                Dim specFldr As Object = "PrintHood"
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
            Case "programfiles"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles)
            Case "programs"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Programs)
            Case "recent"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Recent)
            Case "sendto"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo)
            Case "startmenu"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.StartMenu)
            Case "startup"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Startup)
            Case "system"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.System)
            Case "tempinternet"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.InternetCache)
            Case "templates"
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.Templates)
            Case "quicklaunch" 'NT 4 only
                ' The path is built under the roaming AppData folder and kept only when that
                ' directory exists; otherwise the result is Nothing.
                path = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\Microsoft\Internet Explorer\Quick Launch"
                If Not Directory.Exists(path) Then
                    path = Nothing
                End If
            Case Else
                ' Unrecognised names go to WSH trimmed but with their original case, so callers
                ' can ask for any other key the collection knows.
                Dim specFldr As Object = Trim(fldr)
                path = CStr(CType(oShell.SpecialFolders, IWshRuntimeLibrary.IWshCollection).Item(specFldr))
        End Select
        oShell = Nothing
        Return path
    End Function

End Module
