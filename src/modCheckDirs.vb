Option Explicit On
Option Strict On

Module modCheckDirs

    '********************************************************************************
    '* Description: Module to check directories and files for existence and status  *
    '*                                                                              *
    '* Remarks:                                                                     *
    '*                                                                              *
    '* List of Functions with brief description                                     *
    '*                                                                              *
    '* CheckDFExists: Use FindFirstFile API to see if file or dir exists            *
    '* FileExists   : Returns true if a file exists - same as IsFile                *
    '* IsFile       : Same as FileExists                                            *
    '* DirExists    : Returns true if a directory exists - same as IsDirectory - we *
    '*                needed to use Dir$ command as FindFirstFile API throws an     *
    '*                unhandled error in the IDE on network mapped drives and       *
    '*                server paths. We also cannot simply use GetAttr to determine  *
    '*                the existence of the path or file becuase GetAttr throws an   *
    '*                error if no media is in a drive (ie. CDROM, FLOPPY etc.) or   *
    '*                the drive in question is not mounted (READY).                 *
    '* IsDirectory  : Same as DirExists                                             *
    '* CheckDirs    : Checks all directories in a path (Src) and creates any that   *
    '*                don't exist. To check just the path, send a trailing "\" or   *
    '*                send a filename onto the end of the directory to check.       *
    '*                                                                              *
    '* Date: 04-29-09                                                               *
    '********************************************************************************

    '*-----------------------------------------------------------------------------*
    '| API Declarations                                                            |
    '*-----------------------------------------------------------------------------*
    Private Declare Auto Function CreateFile Lib "kernel32" Alias "CreateFile" _
        (ByVal lpFileName As String, _
         ByVal dwDesiredAccess As Integer, _
         ByVal dwShareMode As Integer, _
         ByVal lpSecurityAttributes As Integer, _
         ByVal dwCreationDisposition As Integer, _
         ByVal dwFlagsAndAttributes As Integer, _
         ByVal hTemplateFile As Integer) As Integer

    ''' <summary>
    ''' A FindFirstFile search handle must be closed with FindClose, not CloseHandle.
    ''' </summary>
    Private Declare Function CloseHandle Lib "kernel32" _
        (ByVal hObject As Integer) As Integer

    Private Declare Auto Function FindFirstFile Lib "kernel32" Alias "FindFirstFile" _
        (ByVal lpFileName As String, _
         ByRef lpFindFileData As WIN32_FIND_DATA) As Integer

    Private Declare Function FindClose Lib "kernel32" _
        (ByVal hFindFile As Integer) As Integer

    '*-----------------------------------------------------------------------------*
    '| API Structures                                                              |
    '*-----------------------------------------------------------------------------*
    Private Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Field order and sizes must match the Win32 WIN32_FIND_DATA layout, because the API writes
    ''' into it directly. CheckDFExists reads only dwFileAttributes.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, _
        CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        <VBFixedString(MAX_PATH), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAX_PATH)> _
        Dim cFileName() As Char
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=14)> _
        Dim cAlternate() As Char
    End Structure

    'File Access Rights	
    Private Const GENERIC_WRITE As Integer = &H40000000

    Private Const OPEN_EXISTING As Integer = 3
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Private Const FILE_FLAG_WRITE_THROUGH As Integer = &H80000000
    Private Const INVALID_HANDLE_VALUE As Integer = -1
    Private Const ERROR_SHARING_VIOLATION As Integer = 32
    Private Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10
    ''' <summary>
    ''' Windows path length limit in characters. It sizes the cFileName field.
    ''' </summary>
    Private Const MAX_PATH As Short = 260

    '*-----------------------------------------------------------------------------*
    '| Constants                                                                   |
    '*-----------------------------------------------------------------------------*
    Public Const Normal As Integer = 28

    '*-----------------------------------------------------------------------------*
    '| Name: FileInUse                                                             |
    '|                                                                             |                                          
    '| Abstract: Determine whether a file or files is in use. Test file status,   |
    '|           reading is allowed by default except for write is denied          |
    '*-----------------------------------------------------------------------------*
    Public Function FileInUse(ByVal FileName As String) As Boolean

        ' Returns True when the attributes can't be read or no exclusive write handle can be
        ' opened. Read-only, volume and directory entries return False without any open.
        Dim FileAttr As FileAttribute
        Dim intResult As Integer
        Dim strFileName As String
        Dim objExcpt As System.Exception


        ' Trimmed once so that GetAttr and CreateFile both see the same name.
        strFileName = Trim$(FileName)

        'Use GetAttr to check if the file is read only first
        Try
            ' Any exception here, including a missing file or an unreadable drive, is reported as
            ' the file being in use.
            FileAttr = GetAttr(strFileName)
        Catch objExcpt
            Return True   'Do not have read access for reading.
        End Try

        ' These entries are returned before the write open. A write open would fail on them and
        ' wrongly report them as in use.
        If CBool(FileAttr And (FileAttribute.ReadOnly Or _
                               FileAttribute.Volume Or _
                               FileAttribute.Directory)) Then
            'Read Only Access Allowed
            Return False
        Else
            'Check if write is allowed
            'Use Win API CreateFile to get file status of the file first
            intResult = CreateFile(strFileName, GENERIC_WRITE, 0 _
                                   , 0, OPEN_EXISTING, _
                                   FILE_ATTRIBUTE_NORMAL Or _
                                   FILE_FLAG_WRITE_THROUGH, 0)

            ' Share mode 0 asks for exclusive access, so any other open handle makes the open
            ' fail. Every failure reason counts as in use. On success the handle must be closed,
            ' or this check would itself keep the file locked.
            If intResult = INVALID_HANDLE_VALUE Then
                'Write Access is denied
                Return True
            Else
                'Close the Handle
                Call CloseHandle(intResult)
                'Write Access is allowed
                Return False
            End If
        End If

    End Function

    '*-----------------------------------------------------------------------------*
    '| Name: FileExists                                                            |
    '|                                                                             |                                          
    '| Abstract: Returns true or false if a file exists.                           |
    '*-----------------------------------------------------------------------------*
    Public Function FileExists(ByVal FileName As String) As Boolean
        ' CheckDFExists returns 1 for a file, 0 for a directory and -1 for no match, so a
        ' directory name gives False here.
        Return CheckDFExists(FileName) = 1
    End Function

    '*-----------------------------------------------------------------------------*
    '| Name: IsFile                                                                |
    '|                                                                             |                                          
    '| Abstract: Returns true or false if a file exists.                           |
    '*-----------------------------------------------------------------------------*
    Public Function IsFile(ByVal FileName As String) As Boolean
        Return FileExists(FileName)
    End Function

    '*-----------------------------------------------------------------------------*
    '| Name: DirExists                                                             |
    '|                                                                             |                                          
    '| Abstract: Returns true or false if a directory or drive exists and is       | 
    '|           ready.                                                            |
    '*-----------------------------------------------------------------------------*
    Public Function DirExists(ByVal DirName As String) As Boolean

        ' Returns True only for an existing directory or a ready drive root. A matching file gives
        ' False.
        Dim DriveDat As System.IO.DriveInfo
        Dim intReturnCode As Short
        Dim strTDir As String

        'Check to see if the path is just the Drive
        strTDir = Trim$(DirName)
        ' A bare drive such as "C:" becomes "C:\" so that the root is tested, not the current
        ' folder on that drive.
        If Right(strTDir, 1) = ":" Then strTDir += "\"

        ' CheckDFExists only returns -1, 0 or 1, so the narrowing to Short cannot overflow.
        intReturnCode = CType(CheckDFExists(strTDir), Short)
        ' Only a failed FindFirstFile lookup falls back to the drive and Dir$ checks. A bare root
        ' such as "C:\" gets no match from FindFirstFile, so roots always take this path.
        If intReturnCode = -1 Then

            If LCase$(strTDir) = AddSlash(LCase$(GetDriveName(strTDir))) Then
                'This is what we really have to test for, not the FindFirsFile which throws an error
                'on CDs and other media removed, empty of media, or not mounted. Read on...
                'Using Dir$ isn't foolproof either as it will throw an error if we pass a server
                'path only. To get around it we test to see if we have a server path by
                'seeing if we have a drive in the first position. IsRoot doesn't work which
                'is why we do this.
                DriveDat = New System.IO.DriveInfo(strTDir)
                ' Returning here keeps Dir$ away from an empty or unmounted drive.
                If Not DriveDat.IsReady Then
                    'Media is empty or nothing mounted
                    Return False
                End If
            End If

            Try
                ' Dir$ returns the matching name or an empty string. An exception is treated as a
                ' missing directory.
                strTDir = Dir$(strTDir, FileAttribute.Directory)
            Catch
                Return False
            End Try

            Return Len(strTDir) <> 0

        Else
            ' 0 means the match is a directory. 1 means it is a file, which returns False.
            Return intReturnCode = 0
        End If


    End Function

    '*-----------------------------------------------------------------------------*
    '| Name: IsDirectory                                                           |
    '|                                                                             |                                          
    '| Abstract: Returns true or false if a path exists and is ready and valid.   |
    '*-----------------------------------------------------------------------------*
    Public Function IsDirectory(ByVal DirName As String) As Boolean
        Return DirExists(DirName)
    End Function

    '*-----------------------------------------------------------------------------*
    '| Name: CheckDirs                                                             |
    '|                                                                             |                                          
    '| Abstract: Make sure all of our directories exist and try to create needed  |
    '|           ones.                                                             |
    '*-----------------------------------------------------------------------------*
    Public Sub CheckDirs(ByVal Src As String)
        ' Walks up from Src to the nearest existing ancestor and creates the next missing level,
        ' one level per pass, until the parent of Src exists. The last name part is treated as a
        ' file and is never created. Example: with only "C:\" existing, "C:\a\b\f.txt" creates
        ' "C:\a" on the first pass and "C:\a\b" on the second.
        Dim intErrorCode As Short     'Count of directories that aren't there
        Dim strDirTarget As String    'Target directory
        Dim strDest As String         'Our Target Path
        Dim strFileName As String     'Source Filename
        Dim strTmp As String          'Temporary string

        ' Expanded before splitting, so %VAR% segments resolve to real folder names.
        Src = ExpandEnvStrings(Src)

        strFileName = GetFileName(Src)   'Get the file portion
        strDest = GetFilePath(Src)       'Get the destination path

        'Start looking
CheckIt:
        ' Each pass restarts from the full path, because the previous pass added one more existing
        ' level.
        intErrorCode = 0               'Reset our error count
        strTmp = RemoveSlash(Src)      'Get the destination path data, a trailing "\" aside

        'Start stripping out directories looking for a match
        Do While True
            ' An empty name means the walk reached the root without finding an existing ancestor,
            ' so nothing is created.
            strDirTarget = GetFileName(strTmp)
            If Len(strDirTarget) = 0 Then
                'Done
                Exit Sub
            End If

            'Now look for a proper directory for a match
            strTmp = GetFilePath(strTmp)       'Get the parent path
            ' When this exits, strDirTarget is the direct child of strTmp, which is the first
            ' missing level.
            If DirExists(strTmp) Then Exit Do
            intErrorCode = intErrorCode + 1S   'Increment the error count for directories that aren't there
        Loop

        ' If the parent of Src already exists on the first step, strDirTarget is the file name and
        ' the count is 0, so nothing is created.
        If (strFileName <> strDirTarget) Or (intErrorCode > 0) Then

            Try
                ' Make the directory on the first available path
                My.Computer.FileSystem.CreateDirectory(AddSlash(strTmp) & _
                                                        strDirTarget)
            Catch ex As Exception
                ' A failed create abandons all remaining levels.
                LogDataAdd("Could not create path '" & AddSlash(strTmp) & _
                           strDirTarget & "'. " & Err.Description)
                Exit Sub
            End Try


        End If

        'Look for an existing source directory already
        If DirExists(strDest) Then Exit Sub  'We found one
        ' Repeats once per missing level.
        GoTo CheckIt

    End Sub

    '*-----------------------------------------------------------------------------*
    '| Name: CheckDFExists                                                         |
    '|                                                                             |                                          
    '| Abstract: Checks for existence of file or path using FindFirstFile          |
    '*-----------------------------------------------------------------------------*
    Private Function CheckDFExists(ByVal Path As String) As Integer

        ' Path is passed to FindFirstFile as a search pattern, so wildcards match the first hit.
        ' Returns 1 for a file, 0 for a directory and -1 for no match.
        Dim lngFile As Integer
        Dim udtFileData As WIN32_FIND_DATA


        CheckDFExists = -1
        lngFile = FindFirstFile(Path, udtFileData)
        ' -1 is INVALID_HANDLE_VALUE.
        If lngFile <> -1 Then
            ' The handle is closed at once. Only the attributes of the first match are used.
            Call FindClose(lngFile)
            CheckDFExists = 1
            If (udtFileData.dwFileAttributes And FILE_ATTRIBUTE_DIRECTORY) <> 0 Then
                CheckDFExists = 0
            End If
        End If

    End Function

End Module
