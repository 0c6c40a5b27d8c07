' Runs the copy form. The start button's handler locks the option controls and builds source and
' destination strings from the text boxes and check boxes. It then runs xcopy in the same call,
' restores the controls and reports the error count xcopy returns. The text-change handlers for
' the source, destination and log boxes enable the start, view, shortcut and batch buttons only
' while TestText accepts the paths, and show a check image beside each valid box. GetCmdData and
' GetCmdLine turn the same settings into a command line that the view, shortcut, batch and history
' code reuse, and any box text starting with "(" counts as a placeholder rather than a path.
Imports System.Runtime.InteropServices ' allows declarations to access APIs
Imports IWshRuntimeLibrary
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO

Partial Friend Class frmXcopy
    Inherits System.Windows.Forms.Form

#Region "drop down or New Forms"
    Private Sub cmdXcopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdXcopy.Click
        Dim iCnt As Integer, sFrom As String, sTo As String
        Dim sCmd As String
        ' The button's caption doubles as its state: "Pause" while a copy runs, "Continue" while
        ' paused, and any other caption starts a new run. The first two branches only flip the
        ' shared Pausing flag and the caption, then return.
        If cmdXcopy.text = "Pause" Then
            cmdXcopy.text = "Continue"
            Me.ToolTip1.SetToolTip(cmdXcopy, "Continue processing")
            Pausing = True
            Exit Sub

        ElseIf cmdXcopy.text = "Continue" Then
            cmdXcopy.text = "Pause"
            Me.ToolTip1.SetToolTip(cmdXcopy, "Pause Processing")
            Pausing = False
            Exit Sub

        Else
            lblMBytes.text = "Amount Left:"
            Me.ToolTip1.SetToolTip(lblMBytes, "Amount of file space left to copy")
            Me.ToolTip1.SetToolTip(lblMBytesV, "Amount of file space left to copy")

            ' The error counter, results buttons and progress labels are reset before the run so
            ' nothing from the previous run is shown.
            ErrCnt = 0
            btnViewList.Visible = False
            btnViewLog.Visible = False

            With Me
                .lblEstimated.Visible = False
                .lblEstimatedV.Visible = False
                .lblFldrLft.Visible = False
                .lblFldrLftV.Visible = False
                .lblFlsLft.Visible = False
                .lblFlsLftV.Visible = False
                .lblMBytes.Visible = False
                .lblMBytesV.Visible = False
                .lblFileSize.Visible = False
                .lblFileSizeV.Visible = False
                .txtNote.Visible = False
            End With

            ' GetCmdData returns the executable path, and GetCmdLine starts with that same path
            ' and a space. Mid from Len + 2 therefore keeps only the switches: for "C:\X\a.exe"
            ' (10 characters), history receives the text from position 12 onward.
            sFrom = GetCmdData()
            sCmd = GetCmdLine()
            AddItemToHistory(Mid(sCmd, Len(sFrom) + 2))

            cmdView.Visible = False
            cmdShortcut.Visible = False
            cmdBatch.Visible = False

            ' The options are locked so they cannot change while xcopy reads them. Each one is
            ' unlocked again after the run.
            chkRstArchive.Enabled = False
            chkSubdirs.Enabled = False
            chkModified.Enabled = False
            chkPreExisting.enabled = false 
            chkNewOnly.Enabled = False
            chkNoHidden.Enabled = False
            chkNoSys.Enabled = False
            chkNoWin.Enabled = False
            chkNoPgm.Enabled = False
            txtFrom.Enabled = False
            chkIncludeFolder.Enabled = False
            chkCopyFldrs.Enabled = False
            chkNoEmptyFldrs.Enabled = False
            chkCreateDest.Enabled = False
            txtTo.Enabled = False
            txtLogfile.Enabled = False
            cmdBrowseFrom.Enabled = False
            cmdBrowseTo.Enabled = False
            cmdLogfile.Enabled = False
            chkAppend.Enabled = False
            cboRecent.Visible = False
            cmdClear.Visible = False
            chkOR.Enabled = False

            lblFolders.Text = Nothing
            lblFiles.Text = Nothing
            lblSizeToCopy.Text = Nothing
            lblErrors.Text = "0"

            cmdQuit.Text = "STOP"
            Me.ToolTip1.SetToolTip(cmdQuit, "Stop current operation")
            cmdXcopy.Text = "Pause"
            Me.ToolTip1.SetToolTip(cmdXcopy, "Pause Processing")
            cmdXcopy.Enabled = True
            ' Cancel is cleared here and read again after xcopy returns, to decide whether the
            ' exit timer may start.
            Cancel = False
            Activate()

            ' The two branches do the same setup and make the same xcopy call. The only difference
            ' is that the animation is shown and played around the call when AviFile exists on
            ' disk.
            If System.IO.File.Exists(AviFile) Then
                With Me.Animation1
                    .AutoPlay = True
                    .Open(AviFile)
                    .Visible = True
                    ' Lets the animation control paint before the long xcopy call takes over the
                    ' thread.
                    System.Windows.Forms.Application.DoEvents()
                    sFrom = txtFrom.Text
                    If chkIncludeFolder.checked Then sFrom = modAddSlash.AddSlash(sFrom)
                    sTo = txtTo.Text
                    ' xcopy has no separate argument for creating the destination, so that option
                    ' travels as a "+" prefix on the destination string.
                    If chkCreateDest.Checked Then sTo = "+" & sTo
                    ' RecentFiles is emptied before the run. Whatever the run leaves in it is
                    ' sorted afterwards and makes the view-list button appear.
                    RecentFiles.Clear()
                    cmdQuit.Select()
                    ' The value returned is treated as the number of errors. It is shown in a
                    ' message after the run if it is above zero.
                    iCnt = xcopy(sFrom, sTo, chkSubdirs.Checked, chkModified.Checked, chkNewOnly.Checked, chkPreExisting.checked, chkNoHidden.Checked, chkNoSys.Checked, chkNoWin.Checked, chkNoPgm.Checked, chkCopyFldrs.Checked, chkNoEmptyFldrs.Checked, chkOR.Checked)
                    lblStatus.Text = Nothing
                    .close()
                    .AutoPlay = False
                    .Visible = False
                End With
            Else
                sFrom = txtFrom.Text
                If chkIncludeFolder.checked Then sFrom = modAddSlash.AddSlash(sFrom)
                sTo = txtTo.Text
                If chkCreateDest.Checked Then sTo = "+" & sTo
                RecentFiles.Clear()
                cmdQuit.Select()
                iCnt = xcopy(sFrom, sTo, chkSubdirs.Checked, chkModified.Checked, chkNewOnly.Checked, chkPreExisting.checked, chkNoHidden.Checked, chkNoSys.Checked, chkNoWin.Checked, chkNoPgm.Checked, chkCopyFldrs.Checked, chkNoEmptyFldrs.Checked, chkOR.Checked)
                lblStatus.Text = Nothing
            End If

            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            ' The error message is suppressed in command-line mode, so no dialog waits for a click
            ' there.
            If iCnt > 0 And CmdLineMode = False Then
                CntrMsgBox(Me, iCnt & " Errors were found", MsgBoxStyle.Information, Nothing)
            End If

            cmdXcopy.Enabled = True

            lblStatus.Text = Nothing
            cmdView.Enabled = True
            cmdShortcut.Enabled = True
            cmdBatch.Enabled = True

            cmdView.Visible = True
            cmdShortcut.Visible = True
            cmdBatch.Visible = True

            chkRstArchive.Enabled = True
            chkSubdirs.Enabled = True
            chkModified.Enabled = True
            chkNewOnly.Enabled = True
            chkPreExisting.Enabled = true
            chkNoHidden.enabled = true 
            chkCreateDest.Enabled = True
            chkCopyFldrs.Enabled = True
            chkNoEmptyFldrs.Enabled = True
            chkNoSys.Enabled = True
            chkNoWin.Enabled = True
            chkNoPgm.Enabled = True
            txtFrom.Enabled = True
            chkIncludeFolder.Enabled = True
            txtTo.Enabled = True
            txtLogfile.Enabled = True
            cmdBrowseFrom.Enabled = True
            cmdBrowseTo.Enabled = True
            cmdLogfile.Enabled = True

            cboRecent.Visible = True
            cmdClear.Visible = True
            chkOR.Enabled = True

            lblFileSize.Visible = False
            lblFileSizeV.Visible = False

            cmdQuit.Text = "Close"
            Me.ToolTip1.SetToolTip(cmdQuit, "Exit program")
            cmdXcopy.Text = "Start XCopy"
            Me.ToolTip1.SetToolTip(cmdXcopy, "Begin XCopy process")

            ' Len gives a nonzero number for a non-empty path, which VB reads as True. Append is
            ' offered only when the log file exists now, after the run.
            If Len(LogFile) Then
                Dim bAppend As Boolean
                Try
                    bAppend = System.IO.File.Exists(LogFile)
                Catch ex As Exception
                    bAppend = False
                End Try
                chkAppend.Enabled = bAppend
            End If

            If RecentFiles.Count Then
                RecentFiles.Sort()
                btnViewList.Visible = True
            End If
            Cursor.Current = System.Windows.Forms.Cursors.Default
            cmdQuit.Enabled = True
            ' The exit timer starts only when the exit option is checked and the run was not
            ' stopped.
            tmrExit.Enabled = chkExitApp.Checked And (Not Cancel)
        End If
    End Sub

    ''' <summary>
    ''' Copies EstimatedEnd into the estimate label on each tick, but only while the label is
    ''' visible. The label is refreshed only when the text has actually changed.
    ''' </summary>
    Private Sub tmrPause_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrPause.Tick
        With lblEstimatedV
            If .Visible Then
                If Not (.Text = EstimatedEnd) Then
                    .Text = EstimatedEnd
                    .Refresh()
                End If
            End If
        End With
    End Sub

    Private Sub txtFrom_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.TextChanged
        ' FormLoaded guards against text set while the form is still loading, before the other
        ' controls are ready.
        If Not FormLoaded Then Exit Sub
        Dim sDir As String = txtFrom.Text, bValid As Boolean
        cmdXcopy.Enabled = TestText()
        ' Len is turned into a Boolean, so an empty path is False and the folder check is skipped.
        bValid = Len(sDir)
        If bValid Then bValid = System.IO.Directory.Exists(sDir)
        Me.chkIncludeFolder.Enabled = bValid

        If bValid Then
            Me._imgCheck_0.Image = Me.imgCNC.Image
        Else
            Me._imgCheck_0.Image = Nothing
        End If

        ' Paths shorter than 4 characters, such as "C:\" (3 characters), turn off and clear the
        ' include-folder option.
        If Len(sDir) < 4 Then
            Me.chkIncludeFolder.Enabled = False
            Me.chkIncludeFolder.Checked = False
        End If

        cmdView.Enabled = cmdXcopy.Enabled
        cmdShortcut.Enabled = cmdXcopy.Enabled
        cmdBatch.Enabled = cmdXcopy.Enabled
    End Sub

    ''' <summary>
    ''' Returns True only when both boxes hold text, and neither starts with "(". The source folder
    ''' must also exist, and the destination must either exist or the create-destination option must
    ''' be checked. For example, "(Path…)" in either box gives False.
    ''' </summary>
    Private Function TestText() As Boolean
        TestText = Len(txtFrom.Text) AndAlso Len(txtTo.Text)
        If TestText Then
            If txtFrom.Text.Substring(0, 1) = "(" OrElse txtTo.Text.Substring(0, 1) = "(" Then
                TestText = 0
            End If
            If TestText Then
                TestText = System.IO.Directory.Exists(txtFrom.Text)
                If TestText Then TestText = System.IO.Directory.Exists(txtTo.Text) Or Me.chkCreateDest.Checked
            End If
        End If
    End Function

    Private Sub txtFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Enter
        With txtFrom
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' On Enter or Tab, when create-destination is checked, the handler checks that the destination
    ''' can be made. It creates the folder and then deletes it with all its contents, so nothing is
    ''' left behind before a copy runs.
    ''' </summary>
    Private Sub txtTo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtTo.KeyDown
        If eventArgs.KeyCode = Keys.Enter OrElse eventArgs.KeyCode = Keys.Tab Then
            If chkCreateDest.Checked Then
                Dim sPath As String = txtTo.Text.Trim()
                If Len(sPath) Then
                    If sPath.Substring(0, 1) <> "(" Then
                        If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
                            Try
                                My.Computer.FileSystem.CreateDirectory(sPath)
                            Catch ex As Exception
                                ' A failed create is reported and the handler stops. A failed
                                ' delete afterwards is ignored.
                                CntrMsgBox(Me, "Cannot create path:" & vbCrLf & sPath & vbCrLf & vbCrLf & _
                                "Be sure that the path the destination folder is supposed to exist within exists." & vbCrLf & _
                                "Error Description: " & ex.Message, MsgBoxStyle.Exclamation, "Cannot Create Destination Folder")
                                Exit Sub
                            End Try
                            My.Application.DoEvents()
                            Try
                                My.Computer.FileSystem.DeleteDirectory(sPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                            Catch

                            End Try
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the same create-then-delete test as the Enter/Tab handler of the destination box, but
    ''' when the create-destination option is switched on.
    ''' </summary>
    Private Sub chkCreateDest_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCreateDest.CheckedChanged
        If chkCreateDest.Checked Then
            Dim sPath As String = txtTo.Text.Trim()

            If Len(sPath) Then
                If sPath.Substring(0, 1) <> "(" Then
                    If Not My.Computer.FileSystem.DirectoryExists(sPath) Then
                        Try
                            My.Computer.FileSystem.CreateDirectory(sPath)
                        Catch ex As Exception
                            CntrMsgBox(Me, "Cannot create path:" & vbCrLf & sPath & vbCrLf & vbCrLf & _
                            "Be sure that the path the destination folder is supposed to exist within exists." & vbCrLf & _
                            "Error Description: " & ex.Message, MsgBoxStyle.Exclamation, "Cannot Create Destination Folder")
                            Exit Sub
                        End Try
                        My.Application.DoEvents()
                        Try
                            My.Computer.FileSystem.DeleteDirectory(sPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        Catch

                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes TestText for the buttons. The check image depends only on the destination: it
    ''' must exist, or the create-destination option must be checked.
    ''' </summary>
    Private Sub txtTo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.TextChanged
        If Not FormLoaded Then Exit Sub
        cmdXcopy.Enabled = TestText()
        Dim bValid As Boolean
        bValid = Len(txtTo.Text)

        If bValid Then
            bValid = System.IO.Directory.Exists(txtTo.Text) Or Me.chkCreateDest.Checked
        End If

        If bValid Then
            Me._imgCheck_1.Image = Me.imgCNC.Image
        Else
            Me._imgCheck_1.Image = Nothing
        End If

        bValid = cmdXcopy.Enabled
        cmdView.Enabled = bValid
        cmdShortcut.Enabled = bValid
        cmdBatch.Enabled = bValid
    End Sub

    Private Sub txtTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Enter
        With txtTo
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Keeps the shared LogFile field in step with the box. Placeholder text in parentheses becomes
    ''' Nothing, so no log is used.
    ''' </summary>
    Private Sub txtLogFile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogfile.TextChanged
        If Not FormLoaded Then Exit Sub
        Dim bValid As Boolean
        btnViewLog.Visible = False
        LogFile = Trim(txtLogfile.Text)
        If Strings.Left(LogFile, 1) = "(" Then LogFile = Nothing
        bValid = Len(LogFile)

        If bValid Then
            Try
                ' Any failure while checking for the file counts as the file not existing, which
                ' leaves append disabled.
                bValid = System.IO.File.Exists(LogFile)
            Catch ex As Exception
                bValid = False
            End Try
        End If

        If bValid Then
            Me._imgCheck_2.Image = Me.imgCNC.Image
        Else
            Me._imgCheck_2.Image = Nothing
        End If

        chkAppend.Enabled = bValid
        ' A change of log path rechecks the source and destination, so the four command buttons
        ' follow TestText here too.
        bValid = TestText()
        cmdXcopy.Enabled = bValid
        cmdView.Enabled = bValid
        cmdShortcut.Enabled = bValid
        cmdBatch.Enabled = bValid
    End Sub

    Private Sub txtLogFile_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogfile.Enter
        With txtLogfile
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
#End Region

#Region "Miscellaneous"
    ''' <summary>
    ''' Returns the full path of the first file picked in the open dialog. If the dialog is
    ''' cancelled or throws, it returns Nothing because the function exits before assigning a
    ''' result.
    ''' </summary>
    Private Function SelectFile() As String
        Dim udtFileName As SelectedFile
        udtFileName = Nothing

        With FileDialog
            ' Filter name and pattern pairs are separated by null characters, as the Windows
            ' common file dialog expects.
            .sFilter = "Text Files (*.txt)" & vbNullChar & "*.txt" & vbNullChar & "All Files (*.*)" & vbNullChar & "*.*"
            .flags = OFN_LONGNAMES Or OFN_EXPLORER Or OFN_ALLOWMULTISELECT Or OFN_HIDEREADONLY
            .sDlgTitle = "Select Log File"
            .sInitDir = My.Application.Info.DirectoryPath & "\"
        End With

        Try
            udtFileName = ShowOpen(Me, True)
        Catch ex As Exception
            udtFileName.bCanceled = True
        End Try
        If udtFileName.bCanceled Then Exit Function
        ' Only sFiles(1) is used, even though multiple selection is allowed.
        SelectFile = AddSlash(udtFileName.sLastDirectory) & udtFileName.sFiles(1)
    End Function
    ''' <summary>
    ''' Shows the command line for the current settings and puts the same text on the clipboard. The
    ''' clipboard is cleared first.
    ''' </summary>
    Private Sub cmdView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdView.Click
        Dim sCmd As String = GetCmdLine()
        With My.Computer.Clipboard()
            .Clear()
            .SetText(sCmd)
        End With

        CntrMsgBox(Me, "Command line format (Copied also to clipboard):" & vbCrLf & _
        sCmd, MsgBoxStyle.OkOnly, "Command Line Format")
    End Sub

    ''' <summary>
    ''' Builds the command line as the executable, then one switch per checked option, each followed
    ''' by a space, then the source, the destination and an optional log. For example, with Modified
    ''' and Subdirs checked, source C:\My Data, destination D:\B and no log, the switches part is:
    ''' /M /I /S="C:\My Data" /D=D:\B.
    ''' </summary>
    Private Function GetCmdLine() As String
        Dim sFrom As String, sTo As String, sLogFile As String
        sFrom = Trim(txtFrom.Text)
        If chkIncludeFolder.Checked Then sFrom = AddSlash(sFrom)
        sTo = Trim(txtTo.Text)
        sLogFile = Trim(txtLogfile.Text)
        If Strings.Left(sLogFile, 1) = "(" Then
            sLogFile = Nothing
        ElseIf chkAppend.Checked Then
            ' A "+" in front of the log file name carries the append option.
            sLogFile = "+" & sLogFile
        End If
        ' Paths containing a space are wrapped in double quotes (Chr(34)) so they stay one
        ' argument.
        If InStr(1, sFrom, " ") Then sFrom = Chr(34) & sFrom & Chr(34)
        If InStr(1, sTo, " ") Then sTo = Chr(34) & sTo & Chr(34)
        If Len(sLogFile) Then If InStr(1, sLogFile, " ") Then sLogFile = Chr(34) & sLogFile & Chr(34)
        GetCmdLine = GetCmdData() & " "
        If chkModified.Checked Then GetCmdLine = GetCmdLine & "/M "
        If chkNewOnly.Checked Then GetCmdLine = GetCmdLine & "/N "
        If chkPreExisting.Checked Then GetCmdLine = GetCmdLine & "/P "
        If chkOR.Checked Then GetCmdLine = GetCmdLine & "/O "
        If chkRstArchive.Checked Then GetCmdLine = GetCmdLine & "/R "
        If chkSubdirs.Checked Then GetCmdLine = GetCmdLine & "/I "
        If chkNoHidden.Checked Then GetCmdLine = GetCmdLine & "/E "
        If chkNoSys.Checked Then GetCmdLine = GetCmdLine & "/Y "
        If chkNoWin.Checked Then GetCmdLine = GetCmdLine & "/W "
        If chkNoPgm.Checked Then GetCmdLine = GetCmdLine & "/G "
        If chkCopyFldrs.Checked Then GetCmdLine = GetCmdLine & "/F "
        If chkNoEmptyFldrs.Checked Then GetCmdLine = GetCmdLine & "/T "
        If chkCreateDest.Checked Then GetCmdLine = GetCmdLine & "/C "
        If chkExitApp.Checked Then GetCmdLine = GetCmdLine & "/X "
        GetCmdLine = GetCmdLine & "/S=" & sFrom & " /D=" & sTo
        If Len(sLogFile) Then GetCmdLine = GetCmdLine & " /L=" & sLogFile
    End Function

    ''' <summary>
    ''' The executable path is quoted only when it contains a space, which matches how GetCmdLine
    ''' and the callers cut it off by length.
    ''' </summary>
    Private Function GetCmdData() As String
        GetCmdData = AddSlash(My.Application.Info.DirectoryPath) & My.Application.Info.AssemblyName & ".exe"
        If InStr(1, GetCmdData, " ") Then GetCmdData = Chr(34) & GetCmdData & Chr(34)
    End Function

    Private Sub cmdShortcut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShortcut.Click
        Dim sName As String = Nothing
        ' An empty title, which includes a cancelled input box, ends the handler without creating
        ' anything.
        sName = Trim(InputBox("Enter Title for This Desktop Shortcut:", "Enter Shortcut Title", "Xcopy Data"))
        If Not CBool(Len(sName)) Then Exit Sub

        Dim sPath As String = GetCmdData(), sArgs As String = GetCmdLine()
        ' Keeps only the switches after the executable and its trailing space; those switches
        ' become the shortcut's arguments.
        sArgs = Mid(sArgs, Len(sPath) + 2)
        AddItemToHistory(sArgs)
        ' The shortcut target is passed without quotes, so one character is removed from each end
        ' of a quoted path.
        If Strings.Left(sPath, 1) = Chr(34) Then sPath = Mid(sPath, 2, Len(sPath) - 2)
        Dim ws As cShortcut =New cShortcut()
        Try
            ws.CreateShortcut(sName, sPath, sArgs, "Backup '" & txtFrom.Text & "' to '" & txtTo.Text & "'", Nothing, Nothing, modGetSpecialFolder.SpecialFolders.Desktop, WshWindowStyle.WshNormalFocus)
        Finally
             If Not ws Is Nothing Then ws.Dispose()
        End Try
        CntrMsgBox(Me, "Desktop shortcut '" & sName & "' created.", MsgBoxStyle.Information, "Shortcut Created")
    End Sub

    Private Sub cmdBatch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBatch.Click
        ' The first click, while BatchPath is Nothing, asks for a file and sets up the Batch text.
        ' Later clicks skip to the end, add one "Start" line to the Batch held in memory and
        ' rewrite the whole file.
        If BatchPath Is Nothing Then
            Try
                With FileDialog
                    .sFilter = "Batch files (*.bat)|*.bat"
                    .flags = OFN_LONGNAMES Or OFN_EXPLORER Or OFN_HIDEREADONLY Or OFN_OVERWRITEPROMPT

                    .sDlgTitle = "Create BATCH File"
                    .sDefFileExt = "bat"
                    .sInitDir = My.Application.Info.DirectoryPath & "\"
                    .sFile = "iXCopyBatch.bat"
                End With

                Dim udtFileInfo As SelectedFile 'From Modules\modcenterCommonDialogs.bas
                udtFileInfo = ShowOpen(Me, True)
                If udtFileInfo.bCanceled Then Exit Sub
                BatchPath = udtFileInfo.sLastDirectory & "\" & udtFileInfo.sFiles(1)

                Batch = "@Echo iXCopy Backup Batch file" & vbCrLf & "@Echo ." & vbCrLf

                If System.IO.File.Exists(BatchPath) Then
                    Dim sName As String, iPos As Integer
                    iPos = InStrRev(BatchPath, "\")
                    sName = Mid(BatchPath, iPos + 1)
                    Dim iRet As Integer
                    iRet = CntrMsgBox(Me, "Batch File '" & sName & "' Already Exists. Overwrite?" & vbCrLf & _
                    "Yes=Overwrite, No=Append, Cancel=Stop", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, sName & " Already Exists")
                    ' Yes keeps the fresh header and overwrites the file. No keeps the existing
                    ' text up to its last "@Exit" line. Cancel clears BatchPath, so the next click
                    ' asks for a file again.
                    Select Case iRet
                        Case vbCancel
                            BatchPath = Nothing
                            Exit Sub
                        Case vbYes

                        Case vbNo
                            Dim Reader As System.IO.StreamReader
                            Reader = My.Computer.FileSystem.OpenTextFileReader(BatchPath)

                            Dim ar() As String
                            ar = Split(Reader.ReadToEnd(), vbCrLf)
                            Reader.Close()
                            iPos = UBound(ar)
                            ' Scans from the end for a line equal to "@exit", ignoring case. For
                            ' lines "@Echo x", "Start …", "@Exit" and "" (UBound 3), the match is
                            ' at 2, the array shrinks to two lines, and those become Batch. A
                            ' match at index 0, or no match at all, leaves the fresh header in
                            ' place.
                            While iPos >= 0
                                If StrComp("@exit", ar(iPos), CompareMethod.Text) = 0 Then
                                    If iPos Then
                                        ReDim Preserve ar(iPos - 1)
                                        Batch = Join(ar, vbCrLf) & vbCrLf
                                    End If
                                    Exit While
                                End If
                                iPos -= 1
                            End While
                    End Select
                End If
                Dim sPath As String, sCmd As String
                sPath = GetCmdData()
                sCmd = GetCmdLine()
                AddItemToHistory(Mid(sCmd, Len(sPath) + 2))
                ' Every command is written with a leading "Start".
                Batch = Batch & "Start " & sCmd & vbCrLf
            Catch ex As Exception
                ' A batch file that cannot be read is left as it is, and the next click asks again.
                CntrMsgBox(Me, "Cannot read selected batch file:" & vbCrLf & BatchPath & vbCrLf & vbCrLf & _
                "Error Description:" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Cannot Read Batch")
                BatchPath = Nothing
                Exit Sub
            End Try
            Dim Writer As StreamWriter
            Try
                ' The file is opened without append because Batch already holds all the text that
                ' is kept. A closing "@Exit" is added on every write.
                Writer = My.Computer.FileSystem.OpenTextFileWriter(BatchPath, False)
            Catch
                CntrMsgBox(Me, "Cannot Create selected batch file:" & vbCrLf & BatchPath & vbCrLf & vbCrLf & _
                "Error Description:" & vbCrLf & "(" & Err.Number & ") " & Err.Description, MsgBoxStyle.Exclamation, "Cannot Create Batch")
                BatchPath = Nothing
                Exit Sub
            End Try
            Writer.Write(Batch & "@Exit" & vbCrLf)
            Writer.Close()

            Dim iPos2 As Integer, sFile As String
            iPos2 = InStrRev(BatchPath, "\")
            sFile = Mid(BatchPath, iPos2 + 1)

            CntrMsgBox(Me, "Once you are finished, you can execute your batch file by launching" & vbCrLf & sFile & " from the " & Strings.Left(BatchPath, iPos2) & " location.", MsgBoxStyle.Information, "Reminder")
            Exit Sub
        End If
        ' Runs on later clicks: adds the current command and rewrites the chosen file. The message
        ' then shows everything collected so far.
        Batch = Batch & "Start " & GetCmdLine() & vbCrLf
        Dim BatchWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(BatchPath, False)
        BatchWriter.Write(Batch & "@Exit" & vbCrLf)
        BatchWriter.Close()
        CntrMsgBox(Me, "Added sequence to " & BatchPath & vbCrLf & vbCrLf & "File So Far:" & vbCrLf & Batch, MsgBoxStyle.Information, "Operation Successful")
    End Sub

    ''' <summary>
    ''' A one-shot timer: it turns itself off on the first tick. It fills an empty log box from the
    ''' saved setting, and the default is placeholder text in parentheses, which the "(" checks
    ''' treat as no log.
    ''' </summary>
    Private Sub tmrDelay_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDelay.Tick
        tmrDelay.Enabled = False
        If Len(txtLogfile.Text) = 0 Then txtLogfile.Text = GetSetting(My.Application.Info.Title, "Settings", "LogFile", "(Path to write log entries)")
    End Sub
#End Region
End Class
