Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO

Module modXcopy

#Region "Global Variables"
    ''' <summary>
    ''' After the counting pass, the total bytes selected for copying.
    ''' </summary>
    Dim SizeAccum As Double
    ''' <summary>
    ''' Bytes counted during the scan, then bytes copied during the copy pass.
    ''' </summary>
    Dim SizeCopied As Double
    ''' <summary>
    ''' FolderSize times the folder count, the folders' share of the estimated work.
    ''' </summary>
    Dim MaxAccum As Double
    Dim IncSubDir As Boolean      'Include all sub dirs
    Dim ModFlag As Boolean      'Include files with modifed flags
    Dim NewFlag As Boolean      'Include only new files to dest.
    Dim PreExist As Boolean      'Include files that exist in dst
    Dim NoHide As Boolean      'Exclude hidden files
    Dim NoSys As Boolean       'Exclude system files
    Dim NoWin As Boolean       'Exclude windows dir

    Dim NoPgm As Boolean       'Exclude Program Files dir
    Dim NoEmpty As Boolean       'Set empty folders filter
    Dim FldrsOnly As Boolean       'Folders only flag
    Dim CpyTyp As Integer      'Basic copy type
    ''' <summary>
    ''' Bytes of work assumed per folder in the time estimate.
    ''' </summary>
    Dim FolderSize As Double = 262144 ' 262144 is 256K in bytes per folders
    Dim WinDirPath As String 'Windows Directory 
    Dim ProgramFiles As String 'Program Files directory
    Dim ProgramData As String ' Program Data directory 
    Dim OrgZipName As String
    Dim ZipName As String
    Dim ZipStrip As Integer
    Dim ZipInc As Integer
#End Region

#Region "Public Declarations"
    ''' <summary>
    ''' Log lines for the current run. They are emptied when the log file is written and cleared at
    ''' the end of every run.
    ''' </summary>
    Public LogData As New Queue(Of String)

    Dim LogHead As String 'Log head text used in 2 locations.
    Public Cancel As Boolean 'Flag cancel button being pressed
    Public CopyCancel As Boolean 'Flags cancel of copy modules
    Public LogFile As String 'Log file name
    Public AppendLog As Boolean 'Flags appending the log file
    Public StartTime As Date 'Start time of copy process
    Public LastTime As String 'Last displayed time in label caption
    Public RecentFiles As New List(Of String)
    Public ElapsedTime As Date
    Public CopyStart As Date
    Public EstimatedEnd As String
    Public Pausing As Boolean 'Flags in pause mode

    ' State for callback function
    Dim CopyDirection As Boolean
    Dim CopyCntr As Integer
    Dim CopyMask As Integer

    Public Declare Auto Function CopyFileA Lib "kernel32" (ByVal lpExistingFileName As String, ByVal lpNewFileName As String, ByVal bFailIfExists As Integer) As Integer
    Public Declare Auto Function CopyFileEx Lib "kernel32" (ByVal lpExistingFileName As String,
    ByVal lpNewFileName As String, ByVal lpProgressRoutine As CopyFileCallbackDelegate, ByRef lpData As Long,
    ByRef pbCancel As Boolean, ByVal dwCopyFlags As Integer) As Integer


    ' CONSTANTS
    Public Const PROGRESS_CONTINUE As Integer = 0
    Public Const CALLBACK_CHUNK_FINISHED As Integer = &H0
    Public Const CALLBACK_STREAM_SWITCH As Integer = &H1
    Public Const COPY_FILE_FAIL_IF_EXISTS As Integer = &H1
    Public Const COPY_FILE_RESTARTABLE As Integer = &H2
    Public Const COPY_FILE_OPEN_SOURCE_FOR_WRITE As Integer = &H4
    ''' <summary>
    ''' Same bit as FileAttributes.ReparsePoint.
    ''' </summary>
    Private Const JUNCTION As Integer = 1024 'Reparse point attribute

    Dim FolderCnt As Integer 'Total folder count  for process
    Dim TotalFolders As Integer 'Total folder count  for process
    Dim FileCnt As Integer 'Total file count  for process
    Dim TotalFiles As Integer
    Dim TotalItems As Integer
    Dim ItemCnt As Integer
    Dim Pcnt As Integer 'Percent completed of copy operation
    Dim OfFolders As String 'Copy of totalfolder count
    Dim OfFiles As String 'Copy of total file count for copy
    Dim NT As Boolean 'OS type flag
    Dim TempSrc As String 'Temp drive letter for source network drive
    Dim TempDst As String 'Temp drive letter for destination network drive 
    Dim FirstTime As Boolean

#End Region

#Region "Xcopy"
#Region "Main Xcopy Module"
    ''' <summary>
    ''' Returns 1 when the destination folder cannot be created, 0 after any later path check fails,
    ''' and otherwise frmXcopy.ErrCnt. The options are stored in module variables, so a second run
    ''' started before this one ends would overwrite them.
    ''' </summary>
    Public Function Xcopy(ByVal SrcPath As String, 'Source path of files 
                          ByVal DstPath As String, 'Destination path of files
                          Optional ByVal IncludeSubDirs As Boolean = False, 'Sub Dirs?
                          Optional ByVal Modified As Boolean = False, 'Modified files only?      
                          Optional ByVal NewFiles As Boolean = False, 'Files not exist in dst.
                          Optional ByVal PreExisting As Boolean = False, 'Files that exist in dst.
                          Optional ByVal NoHidden As Boolean = False,  'Exclude hidden files?
                          Optional ByVal NoSystem As Boolean = False, 'Exclude sys files? 
                          Optional ByVal NoWindows As Boolean = False,  'Exclude window system files dir?
                          Optional ByVal NoPgms As Boolean = False, 'Exclude files in program files folder
                          Optional ByVal FoldersOnly As Boolean = False, 'Folders only restriction
                          Optional ByVal NoEmptyFldrs As Boolean = False, 'Eliminate empty folders from filter list
                          Optional ByVal OrProcess As Boolean = False) As Integer

        NT = IsNT()
        Dim s1 As Integer 'search pointer
        Dim s2 As Integer 'search pointer
        Dim s3 As Integer 'search pointer
        Dim dsp As String 'Destination path
        Dim ssp As String 'Source path 
        Dim EndTime As Date 'time process completed
        Dim EndMsg As String 'Summary appended to the end log line
        'Process and verify source and destination paths
        'Temporary. Will be removed if/when the upgrade is accepted
        If Right(SrcPath, 1) = ":" Then SrcPath = AddSlash(SrcPath)

        'Remove "network double backwhack" if not directory share
        'Verify source path
        If Left(SrcPath, 2) = "\\" Then
            ' "\\srv\docs" gets a trailing slash; "\\srv\docs\sub" and "\\srv" stay unchanged.
            s1 = InStr(3, SrcPath, "\") 'check for possible directory share
            If s1 <> 0 Then
                s1 = InStr(s1 + 1, SrcPath, "\") 'check for possible subdirectory
                If s1 = 0 And Right(SrcPath, 1) <> "\" Then
                    SrcPath = AddSlash(SrcPath)
                End If
            End If
        End If
        'Create destination path
        'Temporary. Will be removed if/when the upgrade is accepted
        If Right(DstPath, 1) = ":" Then DstPath = AddSlash(DstPath)
        ' A leading "+" is stripped from the destination.
        If Left(DstPath, 1) = "+" Then DstPath = DstPath.Substring(1)
        ' Only a destination without a trailing slash is created here; one with a slash is checked
        ' and created further down.
        If Not Right(DstPath, 1) = "\" Then 'modification 7-8-02
            If Not My.Computer.FileSystem.DirectoryExists(DstPath) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(DstPath)
                Catch ex As Exception

                    MsgBox("Cannot create path:" & vbCrLf & DstPath & vbCrLf & vbCrLf & _
                    "Be sure that the path the destination folder is supposed to exist within exists.", _
                    vbExclamation, "Cannot Create Destination Folder")
                    Return 1
                End Try
            End If
        End If
        'Eliminate "network double backwhack" if not directory share
        'Verify destination path
        If Left(DstPath, 2) = "\\" Then
            s1 = InStr(3, DstPath, "\") 'check for possible directory share
            If s1 Then
                s1 = InStr(s1 + 1, DstPath, "\") 'check for possible subdirectory
                If s1 = 0 And Right(DstPath, 1) <> "\" Then
                    DstPath = AddSlash(DstPath)
                End If
            End If
        End If

        LogHead = " XCPY from " & SrcPath & " to " & DstPath & " at: "
        ' Start new log file
        StartTime = Now()
        LogDataAdd("Begin" & LogHead & StartTime)
        ' Configure start, elapsed, et, ett, and current times.
        With frmXcopy
            .lblStartTime.Text = StartTime.ToString("h:mm:ss tt")
            LastTime = "00:00:00"
            .lblElapsed.Text = LastTime
            .lblEstimatedV.Text = LastTime
            .lblTime.Text = "Time Now:"
            .lblEndTime.Text = LastTime
            EstimatedEnd = LastTime

            'Set End time and set append log state.
            If Len(LogFile) Then
                ' A leading "+" on the log file name forces append mode and is stripped; otherwise
                ' the checkbox decides.
                If Left(LogFile, 1) = "+" Then ' Set overwriteate for append
                    LogFile = Trim(Mid(LogFile, 2))
                    AppendLog = True
                Else
                    AppendLog = .chkAppend.Checked
                End If
            Else
                AppendLog = False
            End If

        End With ' frmxcopy

        RecentFiles.Clear() 'Clear out 

        'Set global copy flags
        IncSubDir = IncludeSubDirs
        ModFlag = Modified
        NewFlag = NewFiles
        PreExist = PreExisting
        NoHide = NoHidden
        NoSys = NoSystem
        NoWin = NoWindows
        NoPgm = NoPgms
        FldrsOnly = FoldersOnly
        NoEmpty = NoEmptyFldrs

        'Determine windows directory and program folders.
        WinDirPath = GetWindowsDir()
        ' Both paths are derived from the Windows drive root: "C:\Windows" gives "C:\Program
        ' Files" and "C:\ProgramData".
        ProgramFiles = WinDirPath.Substring(0, 3) & "Program Files"
        ProgramData = WinDirPath.Substring(0, 3) & "ProgramData"

        'Set CpyTyp var for copy condition switch statment
        CpyTyp = 0  'Start with pure copy
        If ModFlag Then CpyTyp = 1  'modified files only
        If NewFlag Then CpyTyp += 1  'include new files only
        If PreExist Then CpyTyp += 1  'Include existing files only
        If CpyTyp > 2 Then CpyTyp = 2 'consolidate elsewise
        If CpyTyp = 2 And OrProcess Then CpyTyp = 3
        'Set accum var
        SizeAccum = 0
        SizeCopied = 0

        'Check for network drives and add M: drivespecs if needed.
        'First, make source temp "slash" change. re: Leg. Source && Destination must behave the same.
        TempSrc = Nothing
        TempDst = Nothing
        ssp = Trim(SrcPath)

        ssp = GetDriveFromNetPath(ssp) ' Autoconnnect netdrive
        ' Only a drive root loses its slash here: "C:\" becomes "C:".
        If Right(ssp, 1) = "\" And Len(ssp) = 3 Then  't = 15 Added 12/22/06 due to wrong source drive
            ssp = Left(ssp, Len(ssp) - 1)
        End If

        If Left(ssp, 2) = "\\" Then
            TempSrc = GetFreeDriveLetter("M") 'get a temp drive for network path
        End If
        If Len(TempSrc) Then 'check for network source path
            't = 15 Replaced due to Codeplex Bug #01
            Dim Connected As Boolean = ConnectNetDrive(TempSrc, ssp)
            ' When ConnectNetDrive returns True the letter is kept so ExitXcopy disconnects it
            ' later. Otherwise TempSrc is cleared and nothing is released.
            If Connected Then
                ssp = GetDriveFromNetPath(ssp)  ' Switch to network drspec.
            Else
                TempSrc = Nothing
            End If
        End If

        'Remove back space if necessary for current paths.
        If Right(ssp, 4) = "\*.*" Then
            'If endswith function can verify true, it will be used.
            ssp = Left(ssp, Len(ssp) - 3)
        End If
        ' "C:\data\*" becomes "C:\data\", just as "C:\data\*.*" did above.
        If Right(ssp, 2) = "\*" Then ' Logic added after the upgrade.
            ssp = Left(ssp, Len(ssp) - 1)
        End If

        'Check for wildcards existing and in wrong position
        s1 = InStrRev(ssp, "\")
        ' Wildcards are allowed only after the last slash, so "C:\d*\x.txt" is rejected.
        s2 = InStr(1, ssp, "*")
        s3 = InStr(1, ssp, "?")
        'Preliminary code to analyze filespec for errors.
        If (s3 > 0 And s3 < s1) Or (s2 > 0 And s2 < s1) Then
            'Check for valid path name
            ExitXcopy()
            CntrMsgBox(frmXcopy, "Source Path cannot have wildcards below the last slash" & vbCrLf & _
                       "Reference: " & SrcPath, _
                       MsgBoxStyle.Information, Nothing)
            Return 0
        End If
        'Appropriately remove slash if required.
        If Right(SrcPath, 1) <> "\" Then
            ' The trailing slash survives only when the caller's SrcPath ended in one, which
            ' CopyFolders reads as copy-the-folder-itself. "C:\data\*.*" ends here as "C:\data"
            ' and copies contents only.
            ssp = RemoveSlash(ssp)
        End If
        ' A file pattern after the last slash, such as "C:\data\*.txt", is checked by its folder.
        If Not File.Exists(ssp) And Not Directory.Exists(If(s2 Or s3, Left(ssp, s1), ssp)) Then
            'Check for valid path name
            ExitXcopy()
            CntrMsgBox(frmXcopy, "Source spec for " & SrcPath & " cannot be found", _
                       MsgBoxStyle.Information, Nothing)
            Return 0
        End If
        'Verify destination path name
        dsp = Trim(DstPath)
        dsp = GetDriveFromNetPath(dsp)
        ' A drive root such as "D:\" keeps its slash, while "D:\bk\" becomes "D:\bk".
        If Right(dsp, 1) = "\" And Len(dsp) > 3 Then 't = 15 Added 12/22/06 due to wrong source drive
            dsp = Left(dsp, Len(dsp) - 1)
        End If
        If Left(dsp, 2) = "\\" Then
            TempDst = GetFreeDriveLetter("M") 'get a for possible network path usages
        End If
        'Attempt to reconnect if we are not a directory shtare.
        If Len(TempDst) Then
            't = 15 Replaced due to Codeplex Bug #01
            Dim Connected As Boolean = ConnectNetDrive(TempDst, dsp)
            If Connected Then
                dsp = GetDriveFromNetPath(dsp) ' Switch to network drspec.
            Else
                TempDst = Nothing
            End If
        End If

        'Eliminate *'s from dest dirpath
        If InStr(1, dsp, "*") Or InStr(1, dsp, "?") Then
            LogDataAdd("  --Error: Destination Path cannot contain wildcards: " & DstPath)
            ExitXcopy()
            CntrMsgBox(frmXcopy, "Destination Path cannot contain wildcards" & vbCrLf & _
                       "Reference: " & DstPath, _
                       MsgBoxStyle.Information, Nothing)
            Return 0
        End If

        'The preceeding code guarantees that if destination directory exists and has a slash 
        'that it is not a network directory. 
        'Valid path. verify that the destination path is a directory and attempt to create it.
        If File.Exists(dsp) Then 'Check for invalid filename or path name
            LogDataAdd("  --Error: Destination path is not a directory: " & DstPath)
            ExitXcopy()
            CntrMsgBox(frmXcopy, "Destination path is not a directory: " & DstPath, _
                               MsgBoxStyle.Information, Nothing)
            Return 0
        ElseIf Not Directory.Exists(dsp) Then 'Need to create the path
            CheckDirs(dsp)
            ' Success is judged by Directory.Exists below, not by an exception.
            Try
                MkDir(dsp)
            Catch
            End Try
            'Validate that directory was created
            If Directory.Exists(dsp) Then
                'Everything is OK, we are ready to procee
            Else
                LogDataAdd("  --Error: Cannot create destination path: " & DstPath)
                ExitXcopy()
                CntrMsgBox(frmXcopy, "Cannot create destination path: " & DstPath, _
                            MsgBoxStyle.Information, Nothing)
                Return 0
            End If

        End If

        'We can now move the data.
        With frmXcopy
            .lblStatus.Text = "Accumulating data for processing..."

            ItemCnt = 0
            FolderCnt = 0
            FileCnt = 0
            .lblFolders.Text = "Folders scanned: 0"
            .lblFiles.Text = "Files to copy:       0"
            .lblSizeToCopy.Text = "Copy size:           0"
            CopyStart = Now

            ' Counting pass. It fills FolderCnt, FileCnt, ItemCnt and SizeCopied, which the copy
            ' pass below measures its progress against.
            CopyFolders(ssp, dsp, True)

            ' Restarted so the copy rate in UpdateTime leaves out the scan time.
            CopyStart = Now
            ' Each folder is weighted as FolderSize bytes of work in the estimate; for example, 40
            ' folders give 40 * 262144 = 10,485,760.
            MaxAccum = FolderCnt * FolderSize
            .lblStatus.Text = Nothing
            OfFolders = " of " & FolderCnt.ToString("#,##0")
            TotalFolders = FolderCnt
            TotalFiles = FileCnt
            OfFiles = " of " & TotalFiles.ToString("#,##0")
            TotalItems = ItemCnt

            ItemCnt = 0
            FolderCnt = 0
            FileCnt = 0

            .lblFolders.Text = "Folders copied:    0" & OfFolders
            .lblFiles.Text = "Files copied:         0" & OfFiles
            With .lblPcent
                .Text = "0%"
                .Visible = True
            End With
            ' Following lines only if minimized.
            If .WindowState = FormWindowState.Minimized Then
                .Text = "Xcpy" & " [0%] from " & .txtFrom.Text
                .Refresh()
            End If

            'Set form parameters for transitioning from add data to copy data
            SizeAccum = SizeCopied
            SizeCopied = 0
            .lblFldrLftV.Text = TotalFolders.ToString("#,##0")
            .lblMBytesV.Text = FormatKB(SizeAccum, False)
            .lblFlsLftV.Text = TotalFiles.ToString("#,##0")
            .lblFldrLft.Text = "Folders Left:"
            .lblFlsLft.Text = "Files Left:"

            .lblFldrLft.Visible = True
            .lblFldrLftV.Visible = True

            .lblFlsLft.Visible = True
            .lblFlsLftV.Visible = True

            .lblMBytes.Visible = True
            .lblMBytesV.Visible = True
            .lblFileSize.Visible = True
            .lblFileSizeV.Visible = True

            .tmrPause.Enabled = True
            With .ProgressBar1
                .Value = 0
                .Visible = True
                ' Lets UpdateTime write the first estimate of the copy pass to the label.
                FirstTime = True
                CopyFolders(ssp, dsp)
                .Visible = False
            End With ' Progress bar.

            .lblFldrLft.Text = "Total Folders:"
            .lblFldrLftV.Text = FolderCnt.ToString("#,##0")
            .lblFlsLft.Text = "Total Files:"
            .lblFlsLftV.Text = FileCnt.ToString("#,##0")

            'Pause/Cancel timer function disabled after copy process
            .tmrPause.Enabled = False
            Dim msg As String = "XCPY " & GetAppVersion()
            If .Text <> msg Then .Text = msg

            ' Pumps messages until tmrDelay turns itself off; while Enabled stays True this never
            ' returns.
            With .tmrDelay
                .Enabled = True
                Do While .Enabled
                    Application.DoEvents()
                Loop
            End With ' tmrDelay
            EndMsg = vbCrLf & .lblFolders.Text & "; " & .lblFiles.Text
            .lblPcent.Visible = False
            .lblFolders.Text = Nothing
            .lblFiles.Text = Nothing
            .lblSizeToCopy.Text = Nothing
            .lblStatus.Text = Nothing
            .lblTime.Text = "End Time:"
        End With

        'Record end and elapsed time of process
        EndTime = Now()
        frmXcopy.lblEndTime.Text = EndTime.ToString("h:mm:ss tt")
        ' The OADate difference is in days, and FromOADate turns it into a time of day; for
        ' example, 0.5 gives "12:00:00". A run over 24 hours shows only the hours past the last
        ' full day.
        ElapsedTime = Date.FromOADate(EndTime.ToOADate - StartTime.ToOADate)
        Dim et As String = ElapsedTime.ToString("HH:mm:ss")
        If StrComp(et, LastTime, CompareMethod.Text) <> 0 Then
            frmXcopy.lblElapsed.Text = et
        End If
        LogDataAdd("End" & LogHead & EndTime.ToString & EndMsg)

        'Write log file, if required
        If Len(LogFile) Then
            ' Cleared so a stale error is not attached to the next log line.
            Err.Clear() 'clear error register.
            ' An empty queue writes no file.
            If Not LogData.Count = 0 Then
                Try
                    Using mfile As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(LogFile, AppendLog)
                        While LogData.Count <> 0
                            mfile.WriteLine(LogData.Dequeue())
                        End While
                    End Using
                Catch
                    LogDataAdd("  --Error. Could not create log file: " & LogFile)
                    CntrMsgBox(frmXcopy, "Could not create log file: " & LogFile, MsgBoxStyle.Exclamation, "Log File Error")
                End Try
                'LogData can be retained here - just collect it, but it will be lost if the log is not saved.
                If Err.Number = 0 Then frmXcopy.btnViewLog.Visible = File.Exists(LogFile)
                Err.Clear()
            End If
        End If
        'Clear the contents of the log file
        LogData.Clear()

        'Transtion from total data to copy data.
        frmXcopy.lblMBytes.Text = "Amount Copied:" 'Swap from total datasize to amount copied
        frmXcopy.ToolTip1.SetToolTip(frmXcopy.lblMBytes, "Total data size copied")
        frmXcopy.lblMBytesV.Text = FormatKB(SizeAccum, False)
        frmXcopy.ToolTip1.SetToolTip(frmXcopy.lblMBytesV, "Total data size copied")

        'Exit function
        ExitXcopy()
        Return frmXcopy.ErrCnt 'Exit process
    End Function
#End Region

#Region "Check Drive Ready for Network Drive"
    ''' <summary>
    ''' Reduces the path to its root before testing: "C:\x\y" becomes "C:\", and "\\srv\share\x"
    ''' becomes "\\srv\share\". A share without a trailing slash, or any other form, gives False.
    ''' </summary>
    Public Function IsDriveReady(ByVal Path As String) As Boolean
        Dim drvready As DriveInfo
        Dim sp As Integer 'search pointer
        'Although we appreciate the elegance of this feature
        ' we would be better off just checking if the drive 
        'spec to make sure that it exists or not.

        If Mid(Path, 2, 1) = ":" Then
            Path = Left(Path, 3)
        ElseIf Left(Path, 2) = "\\" Then
            sp = InStr(3, Path, "\")
            If sp Then
                sp = InStr(sp + 1, Path, "\")
                If sp Then
                    Path = Left(Path, sp)
                Else
                    Path = Nothing
                End If
            Else
                Path = Nothing
            End If
        Else
            Path = Nothing
        End If
        'Unfortunately, the DriveInfo command faults if we test for any system
        'file error other than a non-ready drive so we need to test the 
        'drive before applying the isready command.
        If Len(Path) Then
            Try
                drvready = New DriveInfo(Path)
            Catch ex As Exception 'Handle invalid path errors
                Err.Clear()
                Return False
            End Try
            Return drvready.IsReady ' Test drive ready condition
        End If
        Return False
    End Function
#End Region

#Region "Copy Folders"
    ''' <summary>
    ''' Runs twice per Xcopy. With CountData True it only walks the tree, counting files, folders
    ''' and items and summing sizes into SizeCopied; no folder is created and no file copied. The
    ''' files of each folder are handled before its subfolders are descended into.
    ''' </summary>
    Private Sub CopyFolders(ByVal src As String,
                            ByVal dst As String,
                            Optional ByVal CountData As Boolean = False)
        Dim spec As String = "*.*"
        Dim fda As Integer 'File/folder attribute variable
        Dim slash As Integer 'Pointer to slash position
        If Cancel Then Exit Sub

        ' Add data/reference to stacks (queue)
        Dim FolderQueue As New Queue(Of String)
        ' FolderQueue and FolderNewDest are filled and drained in lockstep, pairing each source
        ' folder with its destination by position. Enqueue or dequeue one without the other and
        ' every later folder lands in the wrong place.
        Dim FolderNewDest As New Queue(Of String)
        Dim FileQueue As New Queue(Of String)
        Dim FileArray() As String
        Dim FileSize As Int64
        Dim addcond As Boolean
        ' A trailing slash on the source means copy the folder itself. With "C:\data\" and dst
        ' "E:\bk", this queues "C:\data" for "E:\bk\data" and clears src, so no files are taken at
        ' this level. Without the slash only the contents are copied.
        If Right(src, 1) = "\" Then
            src = RemoveSlash(src)
            slash = InStrRev(src, "\")
            If slash <> 0 Then
                'Establish queuer dest as normal for source root directory.
                FolderQueue.Enqueue(src)
                FolderNewDest.Enqueue(RemoveSlash(dst) & Mid(src, slash))
                src = Nothing
            End If
        End If
        Application.DoEvents()

        'Retrieve files only if a folder is present 
        If Len(src) Then
            'If source contains wildcards, peel off file or files and change
            ' the source variable.  Preface normal logic 
            If InStr(1, src, "*") Or InStr(1, src, "?") Then
                ' "C:\data\*.txt" becomes spec "*.txt" and src "C:\data\".
                slash = InStrRev(src, "\")
                spec = Mid(src, slash + 1)
                src = Left(src, slash)
            Else
                src = AddSlash(src)
                spec = "*.*"
            End If
            'Create necessary directory slot.  Note that this runs for all copies and adds
            ' one more IO call for each directory slot that is not copied over.
            If Not Directory.Exists(dst) Then
                ' The counting pass never creates folders.
                If Not CountData Then
                    Dim FolderName As String = RemoveSlash(dst)
                    LogDataAdd("Creating folder path: " & FolderName)
                    Try
                        CheckDirs(FolderName)
                        My.Computer.FileSystem.CreateDirectory(FolderName)
                    Catch
                    End Try
                End If
            End If

            ' Build queue of subfolder names
            Dim FolderList() As String = Nothing ' Bug fix, 11/4/08 added array "nothing" statement
            If IncSubDir Then
                Try
                    FolderList = Directory.GetDirectories(src)
                Catch ex As Exception 'Handle invalid path errors. Also catches all other directory errors.
                    LogDataAdd("  --Error: Could not scan for subfolders of: " & src)
                    Err.Clear()
                    FolderList = Nothing
                Finally
                    If Not FolderList Is Nothing Then
                        For Each SubFolder In FolderList
                            'Second stage errors are caught in the following code.
                            Try
                                ' When GetAttr throws, fda keeps the previous entry's value, but
                                ' SubFolder is cleared so the entry is skipped anyway.
                                fda = GetAttr(SubFolder) 'Get file attributes of folder
                            Catch 'Handle invalid path errors.
                                LogDataAdd("  --Error: Could not read directory attributes of: " & SubFolder)
                                Err.Clear()
                                SubFolder = Nothing
                            Finally
                                If NoHide Then 'Test for hidden directory
                                    If fda And vbHidden Then SubFolder = Nothing
                                End If
                                If NoSys Then 'Test for system directory
                                    If fda And vbSystem Then SubFolder = Nothing
                                End If
                            End Try
                            ' A subfolder counts as empty when neither listing returns an entry. A
                            ' listing that throws counts as zero, so an unreadable subfolder is
                            ' dropped as well.
                            If NoEmpty AndAlso Len(SubFolder) Then
                                ' Get the directory and file info.
                                Dim DirInfo As Integer = 0
                                Dim Files() As String = Nothing
                                Try
                                    Files = Directory.GetFiles(SubFolder)
                                Catch ex As Exception
                                End Try
                                If Files IsNot Nothing Then
                                    DirInfo = Files.GetUpperBound(0) + 1
                                End If
                                Dim Dirs() As String = Nothing
                                Try
                                    Dirs = Directory.GetDirectories(SubFolder)
                                Catch ex As Exception
                                End Try
                                If Dirs IsNot Nothing Then
                                    DirInfo += Dirs.GetUpperBound(0) + 1
                                End If
                                If DirInfo = 0 Then
                                    SubFolder = Nothing
                                End If
                            End If

                            If Len(SubFolder) Then
                                ' Reparse points are never descended into, so links that lead back
                                ' up the tree cannot make the walk recurse without end.
                                If Not CBool(fda And JUNCTION) Then 'No connection points, Sym link, etc,
                                    'Exclude Windows and Program files if stated.
                                    addcond = StrComp(SubFolder, WinDirPath, CompareMethod.Text) = 0 AndAlso NoWin
                                    If Not addcond Then
                                        addcond = StrComp(SubFolder, ProgramFiles, CompareMethod.Text) = 0 AndAlso NoPgm
                                    End If
                                    If Not addcond Then
                                        addcond = StrComp(SubFolder, ProgramData, CompareMethod.Text) = 0 AndAlso NoPgm
                                    End If

                                    If Not addcond Then
                                        FolderQueue.Enqueue(SubFolder)
                                        slash = InStrRev(SubFolder, "\")
                                        ' dst is expected without a trailing slash, because Mid
                                        ' keeps the leading backslash: "E:\bk" and "C:\data\img"
                                        ' give "E:\bk\img".
                                        FolderNewDest.Enqueue(dst & Mid(SubFolder, slash))
                                    End If
                                End If
                            End If
                        Next ' SubFolder
                        FolderList = Nothing
                    End If
                End Try
            End If
            ' Build list of valid file names
            FileArray = Nothing
            If Not FldrsOnly Then
                Try
                    FileArray = Directory.GetFiles(src, spec)

                Catch ' Handle invalid path errors also.
                    LogDataAdd("  --Error: Could not scan for files: " & src)
                    Err.Clear()
                    FileArray = Nothing

                Finally
                    If Not FileArray Is Nothing Then
                        For Each fname In FileArray
                            'Careful, since System.IO.Directory.GetFiles doesn't return a pased wildcard
                            'pattern very well, the code will do a more precise filger to eliminate most 
                            'alternate file names.
                            'System.IO.Directory.GetFiles appends a "&" to the pattern rather than
                            'the file name to obtain all relevent file spec characters.
                            'if a direct match is needed, the following code section must be used.
                            Try
                                fda = GetAttr(fname) 'Get file attributes of file
                            Catch 'Handle invalid path errors.
                                LogDataAdd("  --Error: Could not read file attributes: " & fname)
                                Err.Clear()
                                fname = Nothing
                            Finally
                                If NoHide Then 'Test for hidden file 6/26/02
                                    If fda And vbHidden Then fname = Nothing
                                End If
                                If NoSys Then 'Test for system file 6/26/02
                                    If fda And vbSystem Then fname = Nothing
                                End If

                                ' Determine file modified value
                                If Len(fname) Then
                                    slash = InStrRev(fname, "\")
                                    Dim newfile As String = dst & Mid(fname, slash)
                                    Dim addthefile As Boolean = False
                                    Select Case CpyTyp
                                        Case Is = 0
                                            addthefile = True
                                        ' Type 1 means exactly one of the three flags is set, so
                                        ' the branches test them one at a time.
                                        Case Is = 1 'Single copy condition
                                            If PreExist Then 'can only be PreExist or ModFlag
                                                addthefile = File.Exists(newfile)
                                            ElseIf ModFlag Then
                                                ' The archive attribute stands for "modified"; the
                                                ' non-zero bit converts to True.
                                                addthefile = fda And vbArchive
                                            Else 'New files only
                                                ' "New" also takes files whose destination copy has
                                                ' an older write time; equal times are skipped.
                                                If Not File.Exists(newfile) Then
                                                    addthefile = True
                                                ElseIf File.GetLastWriteTime(newfile) < File.GetLastWriteTime(fname) Then
                                                    addthefile = True
                                                End If
                                            End If 'Type 1 end
                                        ' Without OrProcess the combined flags must all hold:
                                        ' modified and new or newer, or modified and already
                                        ' present. When PreExist and NewFlag are both set, the
                                        ' last block overrides those results and every file is
                                        ' taken.
                                        Case Is = 2
                                            'Type 2 case when optional or processing is forced.
                                            Dim am As Boolean = False
                                            If ModFlag Then
                                                'Verify that file has been modified
                                                If fda And vbArchive Then am = True
                                            End If
                                            'If File Exists when it is not currently supposed to exist.
                                            If NewFlag And ModFlag Then
                                                If Not File.Exists(newfile) Then
                                                    addthefile = True And am
                                                ElseIf File.GetLastWriteTime(newfile) < File.GetLastWriteTime(fname) Then
                                                    addthefile = True And am
                                                End If
                                            End If
                                            'Conditions where a file is expected to exist in the dest path.
                                            If PreExist And ModFlag Then
                                                If File.Exists(newfile) Then
                                                    addthefile = True And am
                                                End If
                                            End If

                                            If PreExist And NewFlag Then
                                                If ModFlag Then
                                                    addthefile = ModFlag ' If directory logic is not required.
                                                Else
                                                    addthefile = True ' If directory logic is not required.
                                                End If
                                            End If
                                        ' With OrProcess any one set condition is enough: the
                                        ' archive flag, new or newer, or present at the
                                        ' destination.
                                        Case Is = 3
                                            If ModFlag Then
                                                'Verify that file has been modified
                                                addthefile = fda And vbArchive
                                            End If
                                            'If File Exists when it is not currently supposed to exist.
                                            If NewFlag Then
                                                If Not File.Exists(newfile) Then
                                                    addthefile = True
                                                ElseIf File.GetLastWriteTime(newfile) < File.GetLastWriteTime(fname) Then
                                                    addthefile = True
                                                End If
                                            End If
                                            'Conditions where a file is expected to exist in the dest path.
                                            If PreExist Then
                                                addthefile = addthefile Or File.Exists(newfile)
                                            End If
                                    End Select
                                    'This logic adds the files to the file selection queue.
                                    If addthefile Then
                                        'Must wait until exclusion masks are processed.
                                        FileQueue.Enqueue(fname)
                                    End If
                                End If ' Len(fname)
                            End Try
                        Next ' fname
                        FileArray = Nothing ' Bug fix, 11/4/08 added array "nothing" statement
                    End If
                End Try ' FileArray Get
            End If
            If Not CountData Then UpdateTime()
        End If ' Len(src)


        'Copy files out to the destination.
        frmXcopy.Select()
        ' In the counting pass each queued file only adds its length and is counted; Continue
        ' While skips the copy branch.
        While FileQueue.Count()
            If Pausing Then PauseProcess()
            If Cancel Then Exit While
            'Copy a file to the destination
            Dim fname As String = FileQueue.Dequeue()
            Dim FileInfo = My.Computer.FileSystem.GetFileInfo(fname)
            FileSize = FileInfo.Length
            SizeCopied += FileSize
            With frmXcopy.lblSizeToCopy         ' Update data to copy at file level
                .Text = "Copy size:            " & FormatKB(SizeCopied, True)
                .Refresh()
            End With
            If CountData Then
                FileCnt += 1
                ItemCnt += 1
                With frmXcopy.lblFiles           ' Display total files to copy, if necessary.
                    .Text = "Files to copy:       " & FileCnt.ToString("#,##0")
                    .Refresh()
                End With
                Dim dm As DateTime = Now()
                ElapsedTime = Date.FromOADate(dm.ToOADate - StartTime.ToOADate)
                Dim et As String = ElapsedTime.ToString("HH:mm:ss")
                If StrComp(et, LastTime, CompareMethod.Text) <> 0 Then
                    LastTime = et
                    With frmXcopy.lblElapsed    ' Elapsed time (hours, mins, seconds)
                        .Text = et
                        .Refresh()
                    End With
                    With frmXcopy.lblEndTime
                        .Text = Now().ToString("h:mm:ss tt") 'Put end time in label
                        .Refresh()
                    End With
                End If ' Update elapsed times when the seconds field changes.
                Continue While 'Exit while loop here to get more items on stack

            Else  'Perform all copy functions below this command
                With frmXcopy.lblFileSizeV
                    .Text = FormatKB(FileSize, False)
                    If .Visible Then .Refresh()
                End With
                CopyFile(fname, dst)
                UpdateTime()
                Dim tn As Date = Now()
                ' Same guard as UpdateTime. The label shows the bytes still to copy, SizeAccum
                ' minus SizeCopied.
                If (tn.ToOADate - CopyStart.ToOADate > 0) AndAlso _
                   ((SizeAccum > 0 Or FolderCnt > 0)) Then
                    With frmXcopy.lblMBytesV 'Update accum values here
                        .Text = FormatKB((SizeAccum - SizeCopied), False)
                        If .Visible Then .Refresh()
                    End With
                End If
            End If
        End While
        FileQueue = Nothing ' Bug fix. 11/4/08 added queue "nothing" statement.
        'Continue to build subdirectories, if required
        While FolderQueue.Count()
            If Pausing Then PauseProcess()
            If Cancel Then Exit While
            ' Appending "\*.*" makes the nested call take the wildcard branch. The subfolder's
            ' contents then go straight into its paired destination instead of nesting another
            ' folder level.
            CopyFolders(FolderQueue.Dequeue() & "\*.*", FolderNewDest.Dequeue(), CountData)
            ' ItemCnt counts files and folders together, matching TotalItems from the counting
            ' pass.
            ItemCnt += 1
            FolderCnt += 1
            With frmXcopy
                With .lblFolders
                    If CountData Then
                        .Text = "Folders scanned: " & FolderCnt.ToString("#,##0")
                    Else
                        .Text = "Folders copied:   " & FolderCnt.ToString("#,##0") & OfFolders
                    End If
                    .Refresh()
                End With
                With .lblFldrLftV
                    .Text = (TotalFolders - FolderCnt).ToString("#,##0")
                    If .Visible Then .Refresh()
                End With
                Dim dm As DateTime = Now()
                ElapsedTime = Date.FromOADate(dm.ToOADate - StartTime.ToOADate)
                Dim et As String = ElapsedTime.ToString("HH:mm:ss")
                If StrComp(et, LastTime, CompareMethod.Text) <> 0 Then
                    With .lblElapsed    ' Elapsed time (hours, mins, seconds)
                        .Text = et
                        .Refresh()
                    End With
                    With .lblEndTime
                        .Text = Now().ToString("h:mm:ss tt") 'Put end time in label
                        .Refresh()
                    End With
                End If
                If Not CountData Then
                    ' For example, 1 of 3 items gives 33.3 + 0.5, stored as 34.
                    Pcnt = (ItemCnt / TotalItems * 100 + 0.5)
                    ' The copy pass can count more items than the counting pass found, so the
                    ' value is capped at 100.
                    If Pcnt > 100 Then Pcnt = 100
                    With .ProgressBar1
                        If .Value <> Pcnt Then
                            .Value = Pcnt
                            With frmXcopy
                                With .lblPcent
                                    .Text = Pcnt & "%"
                                    .Refresh()
                                End With
                                Dim msg As String = Nothing
                                If .WindowState = FormWindowState.Minimized Then
                                    msg = "Xcpy" & " [" & .lblPcent.Text & "] from " & .txtFrom.Text
                                Else
                                    msg = "XCPY " & GetAppVersion()
                                End If

                                If .Text <> msg Then
                                    .Text = msg
                                    .Refresh()
                                End If
                            End With
                        End If
                    End With
                End If ' Don't count percent
            End With
        End While
        FolderQueue = Nothing ' Bug fix. 11/4/08 added queue "nothing" statement.
        FolderNewDest = Nothing ' Bug Fix 11/4/08 added queue "nothing" statement.
    End Sub
#End Region

#Region "Copy File"
    Private Sub CopyFile(ByVal src As String,
                        ByVal dst As String)
        Dim newdst As String = Nothing ' New destination folder
        Dim slash As Integer 'Search pointportes
        Application.DoEvents()
        'Create destination path (required!)
        If Not Directory.Exists(dst) Then
            newdst = RemoveSlash(dst)
            Try
                CheckDirs(RemoveSlash(newdst))
                MkDir(newdst)
            Catch
            End Try
        End If
        'Create new  destination path 
        slash = InStrRev(src, "\")
        ' Mid keeps the backslash: "E:\bk\" and "C:\data\a.txt" give "E:\bk\a.txt".
        newdst = RemoveSlash(dst) & Mid(src, slash)

        'Update the status bar to show the file being processed
        With frmXcopy.lblStatus
            .Text = src
            .Refresh()
        End With
        With frmXcopy.ToolTip1
            .SetToolTip(frmXcopy.lblStatus, src)
        End With
        Dim msg As String = Nothing
        If frmXcopy.WindowState = FormWindowState.Minimized Then
            msg = "Xcpy" & " [" & frmXcopy.lblPcent.Text & "] from " & frmXcopy.txtFrom.Text
        Else
            msg = "XCPY " & GetAppVersion()
        End If
        If frmXcopy.Text <> msg Then
            frmXcopy.Text = msg
            frmXcopy.Refresh()
        End If

        'Yield to other processes for pause function.
        System.Windows.Forms.Application.DoEvents()

        'Perform copy operation.
        CopyCancel = False
        LogDataAdd("Copying File: " & Chr(34) & src & Chr(34) & " TO: " & Chr(34) & newdst & Chr(34))
        Dim re As Integer
        If NT Then 'Windows N.T. only
            Dim Callback As CopyFileCallbackDelegate = AddressOf CopyFileCallback
            Dim CallbackData As Long = 0
            ' Copy flags of 0 leave COPY_FILE_FAIL_IF_EXISTS unset, so an existing destination
            ' file is overwritten.
            re = CopyFileEx(src, newdst, Callback, CallbackData, CopyCancel, _
                            0)
        Else ' Windows 9x only
            re = CopyFileA(src, newdst, 0) '0=overwrite file if exists
        End If  ' NT

        ' A non-zero result means the copy succeeded.
        If re Then
            RecentFiles.Add(src)
            FileCnt += 1
            ItemCnt += 1
            With frmXcopy.lblFiles
                .Text = "Files copied:        " & FileCnt.ToString("#,##0") & OfFiles
                .Refresh()
            End With
            With frmXcopy.lblFlsLftV
                .Text = (TotalFiles - FileCnt).ToString("#,##0")
                If .Visible Then .Refresh()
            End With
            With frmXcopy.ProgressBar1
                Pcnt = (ItemCnt / TotalItems * 100 + 0.5)
                If Pcnt > 100 Then Pcnt = 100
                If .Value <> Pcnt Then
                    .Value = Pcnt
                    With frmXcopy.lblPcent
                        .Text = Pcnt & "%"
                        .Refresh()
                    End With
                End If
            End With
            With frmXcopy
                'Clear archive flags if necessary
                If .chkRstArchive.Checked Then
                    Dim Flag As Integer = 0
                    Dim fa As Integer = GetAttr(src)
                    If fa And vbArchive Then
                        'Remove archive flag from source file
                        fa -= vbArchive
                        Try
                            SetAttr(src, fa)
                        Catch
                            Flag = 1
                        End Try
                        'Remove archive flag from destination file
                        If File.Exists(newdst) Then
                            fa = GetAttr(newdst)
                            If fa And vbArchive Then
                                fa -= vbArchive
                                Try
                                    SetAttr(newdst, fa)
                                Catch
                                    Flag += 2
                                End Try
                            End If
                        End If
                        ' Flag is 1 for a source failure, 2 for a destination failure and 3 for
                        ' both. A source failure is logged only when FileInUse returns False, and
                        ' when both fail only the source is reported.
                        Select Case Flag
                            Case Is = 1
                                If Not FileInUse(src) Then
                                    Msg = "  --Archive Error: Could not reset Source archive flag on: " & src
                                    LogDataAdd(Msg)
                                End If
                            Case Is = 2
                                Msg = "  --Archive Error: Could not reset Destination archive flag on: " & newdst
                                LogDataAdd(Msg)
                            Case Is = 3
                                Msg = "  --Archive Error: Could not reset Source archive flag on: " & src
                                LogDataAdd(Msg)
                        End Select
                    End If
                End If
            End With
        Else 'Register error
            frmXcopy.ErrCnt += 1
            LogDataAdd("  --Error Copying File to:" & newdst)
            ' A failed file is taken out of TotalFiles so "Files Left" and "of N" still count down
            ' to zero.
            TotalFiles -= 1 'Bug 5/1/09 - remove file from total count
            OfFiles = " of " & TotalFiles.ToString("#,##0")
        End If
        With frmXcopy.lblFiles          ' Display total files to copy, if necessary.
            .Text = "Files copied:        " & FileCnt.ToString("#,##0") & OfFiles
            .Refresh()
        End With

        With frmXcopy.lblFlsLftV
            .Text = (TotalFiles - FileCnt).ToString("#,##0")
            If .Visible Then .Refresh()
        End With

        With frmXcopy.ProgressBar1
            Pcnt = (ItemCnt / TotalItems * 100 + 0.5)
            If Pcnt > 100 Then Pcnt = 100
            If .Value <> Pcnt Then
                .Value = Pcnt
                With frmXcopy.lblPcent
                    .Text = Pcnt & "%"
                    .Refresh()
                End With

            End If
        End With
        Dim dm As DateTime = Now()
        ElapsedTime = Date.FromOADate(dm.ToOADate - StartTime.ToOADate)
        Dim et As String = ElapsedTime.ToString("HH:mm:ss")
        If StrComp(et, LastTime, CompareMethod.Text) <> 0 Then
            LastTime = et
            With frmXcopy.lblElapsed    ' Elapsed time (hours, mins, seconds)
                .Text = et
                .Refresh()
            End With
            With frmXcopy.lblEndTime
                .Text = Now().ToString("h:mm:ss tt") 'Put end time in label
                .Refresh()
            End With
        End If
    End Sub
#End Region

#Region "Update Time"
    ''' <summary>
    ''' Estimates the end time. Work done is bytes copied plus FolderSize per finished folder, and
    ''' dividing it by elapsed days gives a rate. For example, with 110 MB in total and 55 MB done
    ''' after 0.001 day (86.4 s), the rate is 55,000 MB a day and 55 MB is left, so the end is now
    ''' plus 86.4 s.
    ''' </summary>
    Private Sub UpdateTime()
        Dim TimeElapsed As Double = Now.ToOADate - CopyStart.ToOADate
        ' Both conditions keep TimeElapsed and Denom above zero, so the rate division never
        ' divides by zero.
        If TimeElapsed > 0 AndAlso _
        (SizeCopied > 0 Or FolderCnt > 0) Then
            Dim Denom As Double = SizeCopied + FolderCnt * FolderSize
            Dim MBPSSpeed As Double = Denom / TimeElapsed
            ' Math.Abs keeps the remainder positive once work done passes the estimate, for
            ' example when the copy pass finds more than the counting pass did.
            Dim RemainingTime As Double = Math.Abs(SizeAccum + MaxAccum - Denom) / MBPSSpeed
            Dim ff As Date = Date.FromOADate(Now.ToOADate + RemainingTime)
            EstimatedEnd = ff.ToString("h:mm:ss tt")
            With frmXcopy
                ' The label only takes the first estimate after FirstTime is set; later estimates
                ' are kept in EstimatedEnd only.
                If FirstTime Then
                    FirstTime = False
                    With .lblEstimatedV
                        .Text = EstimatedEnd
                        If Not .Visible Then
                            frmXcopy.lblEstimated.Visible = True
                            .Visible = True
                        Else
                            .Refresh()
                        End If
                        ' Frozen status during process.
                    End With
                End If
            End With
        End If
    End Sub
#End Region

#Region "Exit Module"
    'Clean up network mappings when process is cancelled or completed.
    Private Sub ExitXcopy()

        'Release mapped drives
        If Len(TempSrc) Then DisconnectNetDrive(TempSrc)
        If Len(TempDst) Then DisconnectNetDrive(TempDst)

        'Stop animation
        With frmXcopy.Animation1
            If .Visible Then
                .Close() 'Stop animation
                .AutoPlay = False
                .Visible = False
            End If
        End With
    End Sub
#End Region

#Region "Log Data Add"
    ''' <summary>
    ''' A non-zero Err.Number at call time is appended to the message, counted in ErrCnt and
    ''' cleared. Messages logged without one are not counted.
    ''' </summary>
    Public Sub LogDataAdd(ByVal Msg As String)
        Dim nu As String = Msg
        If Err.Number Then
            nu = Msg & vbCrLf & _
                        "    Error Number     : " & Err.Number & vbCrLf & _
                        "    Error Description: " & Err.Description
            frmXcopy.ErrCnt += 1
            Err.Clear()
        End If
        LogData.Enqueue(nu)
        With frmXcopy.lblErrors
            .Text = frmXcopy.ErrCnt.ToString
            .Refresh()
        End With
    End Sub
#End Region

#Region "Pause Process"
    ''' <summary>
    ''' Pumps messages until Pausing becomes False. A set Cancel ends the pause so the caller's next
    ''' Cancel check can stop the copy.
    ''' </summary>
    Private Sub PauseProcess()
        Do While Pausing
            If Cancel Then Pausing = False
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub
#End Region

#Region "Copy File Callback Function"
    Public Delegate Function CopyFileCallbackDelegate(ByVal TotalFileSize As Long _
     , ByVal TotalBytesTransferred As Long _
     , ByVal StreamSize As Long _
     , ByVal StreamBytesTransferred As Long _
     , ByVal dwStreamNumber As Integer _
     , ByVal dwCallbackReason As Integer _
     , ByVal hSourceFile As Integer _
     , ByVal hDestinationFile As Integer _
     , ByRef lpData As Integer) As Integer


    ''' <summary>
    ''' Every path returns 0, which is PROGRESS_CONTINUE, so the callback never stops or cancels a
    ''' copy. It only animates dots behind the file name in lblStatus.
    ''' </summary>
    Private Function CopyFileCallback(ByVal TotalFileSize As Long _
     , ByVal TotalBytesTransferred As Long _
     , ByVal StreamSize As Long _
     , ByVal StreamBytesTransferred As Long _
     , ByVal dwStreamNumber As Integer _
     , ByVal dwCallbackReason As Integer _
     , ByVal hSourceFile As Integer _
     , ByVal hDestinationFile As Integer _
     , ByRef lpData As Integer) As Integer

        'Play hourglass as one of two callback conditions:
        'If stream or first pass, reset variables before play
        Dim src As String
        Select Case dwCallbackReason
            ' Sent before the first chunk of each stream; the animation state restarts.
            Case CALLBACK_STREAM_SWITCH 'Stream switch or first pass call.

                CopyDirection = True
                CopyCntr = 0
                CopyMask = 1
                Exit Function
            Case CALLBACK_CHUNK_FINISHED
                With frmXcopy.lblStatus
                    src = RTrim(.Text)
                    ' A status not ending in "." means CopyFile has just written a new file name,
                    ' so the dots start growing again.
                    If Not Right(src, 1) = "." Then
                        CopyDirection = True
                        CopyCntr = 0
                    End If
                    If CopyDirection Then 'Expand string
                        CopyMask += 1
                        ' One dot is added per 31 chunk callbacks, up to 10. After that one
                        ' character is removed per 31 callbacks until no dot is left.
                        If (CopyMask Mod 31) = 0 Then 'Increment
                            CopyMask = 0
                            CopyCntr += 1
                            If CopyCntr = 10 Then CopyDirection = False
                            .Text = src & ". "
                            Application.DoEvents()
                        End If
                    Else 'Contract string
                        CopyMask += 1
                        If (CopyMask Mod 31) = 0 Then 'increment
                            CopyMask = 0
                            .Text = Left(src, Len(src) - 1) & " "
                            Application.DoEvents()
                        End If
                    End If
                End With
                Exit Function
        End Select
    End Function
#End Region
#End Region

End Module
