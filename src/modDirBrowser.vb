' Shows the shell's folder picker and returns the chosen file-system path, or Nothing if the user
' cancels or the choice has no path. DirBrowser copies the prompt and the optional start folder
' into LocalAlloc buffers, sets the flags from the browse option and GetOSType, and runs the modal
' dialog. When a start folder is given, BrowseCallbackProcStr receives that folder's buffer
' through BROWSEINFO.lParam and selects it as the dialog opens. Both buffers are freed once the
' dialog returns. The shell-allocated item list is turned into a path and then released.
Option Explicit On
Module modDirBrowser

    Private Declare Auto Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer
    Private Declare Function SHBrowseForFolder Lib "shell32" Alias "SHBrowseForFolder" (ByRef lpbi As BrowseInfo) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal hMem As Integer)
    Private Declare Auto Function SHGetPathFromIDList Lib "shell32" Alias "SHGetPathFromIDList" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal pDest As Integer, ByVal pSource As String, ByVal dwLength As Integer)
    Private Declare Function LocalAlloc Lib "kernel32" _
        (ByVal uFlags As Integer, _
         ByVal uBytes As Integer) As Integer

    Private Declare Function LocalFree Lib "kernel32" _
        (ByVal hMem As Integer) As Integer

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As Integer, _
         ByVal wMsg As Integer, _
         ByVal wParam As Integer, _
         ByVal lParam As Integer) As Long


    Private Const MAX_PATH As Integer = 260
    Private Const BIF_EDITBOX As Integer = &H10&
    Private Const BIF_BROWSEINCLUDEFILES As Integer = &H4000&
    Private Const BIF_RETURNONLYFSDIRS As Integer = 1
    Private Const BIF_NEWDIALOGSTYLE As Integer = &H40&
    Private Const BIF_USENEWUI As Integer = &H50
    Private Const LMEM_FIXED As Integer = &H0
    Private Const LMEM_ZEROINIT As Integer = &H40
    Private Const Lflgs As Integer = LMEM_FIXED Or LMEM_ZEROINIT
    Private Const BFFM_INITIALIZED As Integer = 1
    Private Const WM_USER As Integer = &H400      '* 1024 *

    Private Const BFFM_SETSELECTIONA As Integer = WM_USER + 102

    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Private Structure BrowseInfo
        Dim hwndOwner As Integer
        Dim pidlRoot As Integer
        Dim pszDisplayName As Integer
        Dim lpszTitle As Integer
        Dim ulFlags As Integer
        ''' <summary>
        ''' The delegate is marshalled as a native function pointer. When it is Nothing, no callback
        ''' is made.
        ''' </summary>
        Dim lpfnCallback As BrowseCallbackProcStrDelegate
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure
    '--------------------------------------------------------------------------------------
    '   This is the only string type callback you need. Set the address of this function
    '   into the BROWSEINFO structure prior to displaying the dialog.
    '
    '   hwnd    : The window handle to the dialog.
    '   uMsg    : The type of call.
    '   lParam  : Meaning varies with uMsg (see MSDN)
    '   lpData  : This parameter is the BROWSEINFO.lParam param.
    '--------------------------------------------------------------------------------------
    Public Delegate Function BrowseCallbackProcStrDelegate(ByVal hwnd As Integer, _
                                                           ByVal uMsg As Integer, _
                                                           ByVal lParam As Integer, _
                                                           ByVal lpData As Integer) _
                                                           As Integer

    ''' <summary>
    ''' The start path is kept at module level between validation and the buffer copy.
    ''' </summary>
    Private PathStart As String = Nothing

    Public Enum BrowseOption
        ViewAll
        ViewDirsOnly
    End Enum

    Public Function BrowseCallbackProcStr(ByVal hwnd As Integer, ByVal uMsg As Integer, ByVal lParam As _
        Integer, ByVal lpData As Integer) As Integer
        Select Case uMsg
            Case BFFM_INITIALIZED
                ' On BFFM_INITIALIZED, wParam 1 marks lpData as a pointer to a path string, which
                ' is the start-folder buffer placed in BROWSEINFO.lParam.
                Call SendMessage(hwnd, BFFM_SETSELECTIONA, 1, lpData)
            Case Else
        End Select
        Return 0
    End Function

    Public Function DirBrowser(ByVal hwndOwner As Integer, _
                               ByVal BrowseType As BrowseOption, _
                               ByVal sPrompt As String, _
                               Optional ByVal StartPath As String = Nothing _
                               ) As String

        Dim lpTitle As Integer
        Dim lpIDList As Integer
        Dim lpSelPath As Integer
        Dim sPath As String
        Dim udtBI As BrowseInfo
        Dim Result As Boolean
        Dim lUflags As Integer
        Dim sTitle As String
        Dim intOSType As Short

        'Setup the Start path
        PathStart = Trim(StartPath)
        ' A missing, empty or nonexistent start folder becomes Nothing, so the dialog opens at its
        ' default location.
        If Len(PathStart) Then
            If Not IO.Directory.Exists(PathStart) Then PathStart = Nothing
        End If

        'Setup the BrowseInfo structure
        udtBI = Nothing
        udtBI.hwndOwner = hwndOwner
        udtBI.pidlRoot = 0

        'Setup Title
        sTitle = sPrompt & vbNullChar
        ' The title is copied to unmanaged memory because BROWSEINFO holds only a pointer. The
        ' non-Auto CopyMemory passes the string as ANSI, one byte per character, so Len, which
        ' counts the added null, equals the byte count. The zero-initialising flag clears the
        ' block first.
        lpTitle = LocalAlloc(Lflgs, Len(sTitle))
        CopyMemory(lpTitle, sTitle, Len(sTitle))
        udtBI.lpszTitle = lpTitle

        'Setup flags and parameters depending on Options selected
        lUflags = 0
        ' ViewAll adds files to the tree, and both options limit the result to file-system
        ' folders.
        If BrowseType = BrowseOption.ViewAll Then
            lUflags = (BIF_RETURNONLYFSDIRS Or BIF_BROWSEINCLUDEFILES)
        Else
            lUflags = BIF_RETURNONLYFSDIRS
        End If
        intOSType = GetOSType()

        ' GetOSType results of 6 or greater than 7 get the new-UI style; all others get the plain
        ' edit box.
        If intOSType = 6 OrElse intOSType > 7 Then
            lUflags = lUflags Or BIF_USENEWUI
        Else
            lUflags = lUflags Or BIF_EDITBOX
        End If

        udtBI.ulFlags = lUflags

        ' Initial Path
        lpSelPath = 0
        If Len(PathStart) Then
            sTitle = PathStart & vbNullChar
            lpSelPath = LocalAlloc(Lflgs, Len(sTitle))
            CopyMemory(lpSelPath, sTitle, Len(sTitle))
            udtBI.lParam = lpSelPath
            ' The callback is set only when there is a start path to select.
            udtBI.lpfnCallback = AddressOf BrowseCallbackProcStr
        Else
            udtBI.lParam = 0
            udtBI.lpfnCallback = Nothing
        End If

        ' Call browse-for-folder dialog
        lpIDList = SHBrowseForFolder(udtBI)
        ' The dialog is modal, so its input buffers are no longer needed once SHBrowseForFolder
        ' returns.
        Call LocalFree(lpTitle)
        If lpSelPath <> 0 Then Call LocalFree(lpSelPath)

        ' See if a folder was selected
        If lpIDList <> 0 Then
            ' SHGetPathFromIDList writes into a MAX_PATH buffer of nulls. The item list is freed
            ' whether or not a path was found.
            sPath = New String(Char.MinValue, MAX_PATH)   'Get a String Buffer
            Result = CBool(SHGetPathFromIDList(lpIDList, sPath))
            Call CoTaskMemFree(lpIDList)
            If Result Then
                ' The text before the first null is the path. For example, "C:\Data" followed by
                ' padding gives "C:\Data".
                DirBrowser = Left$(sPath, InStr(sPath, vbNullChar) - 1)
                Exit Function
            End If
        End If
        ' Reached on cancel, when lpIDList is 0, or when the selected item has no file-system
        ' path.
        DirBrowser = Nothing

    End Function

End Module
