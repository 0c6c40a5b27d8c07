' Runs the main copy window's lifecycle: Load arranges controls, writes the embedded animation to
' a file beside the program, reads command-line switches, restores the recent-path list from saved
' settings, and then starts a copy at once, checks drives for a command-line run, or hides the run
' statistics for interactive use. Closing the window, or pressing Quit, while the Quit button's
' caption is anything but "Close" turns into a cancel request through the shared CopyCancel and
' Cancel flags. FormLoaded, set only at the end of a full Load, gates Resize handling and the
' saving of history on close. On close, up to 25 history entries are stored and the animation file
' is deleted.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Friend Class frmXcopy
    Inherits System.Windows.Forms.Form

    Public WithEvents chkPreExisting As System.Windows.Forms.CheckBox
    Public WithEvents chkNoWin As System.Windows.Forms.CheckBox
    Public WithEvents lblMBytesV As System.Windows.Forms.Label
    Public WithEvents lblMBytes As System.Windows.Forms.Label
    Public WithEvents lblEstimatedV As System.Windows.Forms.Label
    Public WithEvents lblEstimated As System.Windows.Forms.Label
    Public WithEvents chkNoEmptyFldrs As System.Windows.Forms.CheckBox
    Public WithEvents chkCopyFldrs As System.Windows.Forms.CheckBox
    Public WithEvents chkCreateDest As System.Windows.Forms.CheckBox
    Public WithEvents chkNoPgm As System.Windows.Forms.CheckBox
    Public WithEvents lblFileSizeV As System.Windows.Forms.Label
    Public WithEvents lblFileSize As System.Windows.Forms.Label
    Public WithEvents lblSizeToCopy As System.Windows.Forms.Label

    ''' <summary>
    ''' Keeps the two options exclusive: checking one clears the other, which raises this handler
    ''' again for the cleared box, but since it is then unchecked nothing more changes.
    ''' </summary>
    Private Sub CheckedHasChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewOnly.CheckedChanged, chkPreExisting.CheckedChanged

        If sender Is chkNewOnly Then
            If chkNewOnly.Checked Then chkPreExisting.Checked = False

        ElseIf sender Is chkPreExisting Then
            If chkPreExisting.Checked Then chkNewOnly.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' The close is cancelled and the same steps as cmdQuit_Click are taken; DoEvents lets the
    ''' disabled buttons and wait cursor show before the handler returns.
    ''' </summary>
    Private Sub frmXcopy_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Me.cmdQuit.Text <> "Close" Then
            e.Cancel = True
            CopyCancel = True
            Cancel = True
            cmdQuit.Enabled = False
            cmdXcopy.Enabled = False
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
        End If

    End Sub

    Private Sub frmXcopy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim AppPath As String
        Dim CmdLine As String
        Dim Ary() As String
        Dim DateStamp As String
        Dim FS As IO.FileStream
        Dim Hist As Integer
        Dim Idx As Integer
        Dim Inx As Integer
        Dim DateLen As Integer
        Dim NoDriveFrom As Boolean

        picFrame.BorderStyle = BorderStyle.None

        Text = "iXCopy " & GetAppVersion()
        btnViewList.Visible = False
        btnViewLog.Visible = False

        lblStatus.Text = vbNullString
        _imgCheck_0.Image = Nothing
        _imgCheck_1.Image = Nothing
        _imgCheck_2.Image = Nothing

        With Me
            ' The border height is Height minus the client height, so the client area ends 4
            ' pixels below Animation1's top, read before Animation1 is moved; e.g. Height 500,
            ' client 470, Animation1.Top 300 gives 30 + 300 + 4 = 334.
            .Height = .Height - .ClientRectangle.Height + Animation1.Top + 4
        End With

        Animation1.Top = cmdHelp.Top
        Animation1.Left = picFrame.Left

        cmdView.Left = lblStatus.Left
        cmdShortcut.Left = lblStatus.Left
        cmdBatch.Left = lblStatus.Left

        cboRecent.Top = ProgressBar1.Top
        cmdClear.Top = cboRecent.Top

        'get date stamp - yyyymmdd
        DateStamp = Now.ToString("d")

        ' Splits the culture's short date into up to three digit groups in Ary; for "3/7/2024" the
        ' groups are "3", "7" and "2024", in whatever order the culture writes them.
        DateLen = VB.Len(DateStamp)
        Idx = 0
        ReDim Ary(2)
        For Inx = 1 To DateLen
            If IsNumeric(VB.Mid(DateStamp, Inx, 1)) Then
                Ary(Idx) = Ary(Idx) & VB.Mid(DateStamp, Inx, 1)
            ElseIf Idx < 2 And Len(Ary(Idx)) > 0 Then
                ' A separator ends a group; one beside another separator, or after the third
                ' group, adds none.
                Idx = Idx + 1
            End If
        Next Inx

        ' Pads one-digit groups to two, so "3" becomes "03"; longer groups, such as the year, stay
        ' as they are.
        For Idx = 0 To 2
            If VB.Len(Ary(Idx)) = 1 Then
                Ary(Idx) = "0" & Ary(Idx)
            End If
        Next Idx

        AppPath = GetAppPath()
        AviFile = AddSlash(AppPath) & "FILECOPY.avi"

        CmdLine = VB.Trim$(Command())
        If Len(CmdLine) Then
            ' Any argument not starting with "/" is turned into "/H", so the help text is shown
            ' and the form closes.
            If VB.Left(CmdLine, 1) <> "/" Then CmdLine = "/H"
            ' The search is case-insensitive and looks anywhere in the line, so "/S=x /h" also
            ' shows help; Exit Sub then skips all other setup, leaving FormLoaded False.
            If InStr(1, CmdLine, "/H", CompareMethod.Text) Then
                HelpInfo()
                Close()
                Exit Sub
            End If
            ProcessCmd(CmdLine)
            ' Set only after ProcessCmd has applied the switches; the drive checks below use it
            ' and it is turned off again near the end.
            CmdLineMode = True
        End If

        ' The embedded FILECOPY resource is written only when the file is absent; FormClosed
        ' deletes it, so each normal run writes it again.
        If Not IO.File.Exists(AviFile) Then
            FS = New System.IO.FileStream(AviFile, IO.FileMode.Create)
            With FS
                .Write(My.Resources.FILECOPY, 0, My.Resources.FILECOPY.Length)
                .Close()
                .Dispose()
            End With
        End If

        ' HistCnt defaults to "0" when missing; a stored value that is not a number makes CShort
        ' throw.
        Hist = CShort(GetSetting(My.Application.Info.Title, "Settings", "HistCnt", "0"))

        For Inx = 0 To Hist - 1
            cboRecent.Items.Add(GetSetting(My.Application.Info.Title, "Settings", "Hist" & CStr(Inx), vbNullString))
        Next Inx

        ' Checking is True only while the selection below is set, and is False again before
        ' anything else runs.
        Checking = True
        If Hist Then
            cboRecent.SelectedIndex = 0
        Else
            cboRecent.SelectedIndex = -1
        End If
        Checking = False

        ' Recorded after the height change above, so these are the collapsed starting size.
        FormStartHt = Me.Height
        FormStartWd = Me.Width

        ' When the copy button is already enabled and both paths are filled and neither starts
        ' with "(", the form is shown first and the copy is started at once.
        If cmdXcopy.Enabled Then
            If Len(txtFrom.Text) > 0 And Len(txtTo.Text) > 0 Then
                If VB.Left(txtFrom.Text, 1) <> "(" And VB.Left(txtTo.Text, 1) <> "(" Then
                    ' run from shortcut
                    Show()
                    cmdXcopy.PerformClick()
                End If
            End If

        ElseIf CmdLineMode Then
            ' Ends True only if the source text is non-empty, does not start with "(", and its
            ' drive is ready, and the destination is empty, starts with "(", or is ready; e.g. an
            ' empty source leaves it False with no message.
            NoDriveFrom = False
            ' DateStamp is reused here as scratch space for the path text.
            DateStamp = VB.Trim$(txtFrom.Text)
            If Len(DateStamp) Then
                If VB.Left(DateStamp, 1) <> "(" Then
                    ' do standard check on source drive
                    If Not IsDriveReady(DateStamp) Then
                        VB.MsgBox("Source Drive '" & DateStamp & "' is not ready. Please check it.", MsgBoxStyle.Exclamation, "Drive Not Ready")
                    Else
                        NoDriveFrom = True
                    End If
                End If
            End If

            If NoDriveFrom Then
                ' do standard check on destination drive
                DateStamp = VB.Trim$(txtTo.Text)
                If Len(DateStamp) Then
                    If VB.Left(DateStamp, 1) <> "(" Then
                        If Not IsDriveReady(DateStamp) Then
                            VB.MsgBox("Destination Drive '" & DateStamp & "' is not ready. Please check it.", MsgBoxStyle.Exclamation, "Drive Not Ready")
                            NoDriveFrom = False
                        End If
                    End If
                End If
            End If

            ' On a failed check Load returns early with FormLoaded still False, so Resize does
            ' nothing and FormClosed stores no history; tmrExit runs only if TestText returns
            ' True.
            If Not NoDriveFrom Then
                ' if any DriveReady failure then abort quickly...
                tmrExit.Enabled = TestText()
                Exit Sub
            End If

        End If

        If CmdLineMode Then
            ' Cmd-line mode turn back off...
            CmdLineMode = False

        Else
            ' Interactive start: the note is placed over the statistics area, action buttons are
            ' disabled, and Batch and BatchPath are cleared.
            txtNote.Left = frmTime.Left + lblFldrLft.Left
            txtNote.Top = frmTime.Top + lblEstimated.Top

            txtNote.Visible = True

            cmdXcopy.Enabled = False
            cmdView.Enabled = False
            cmdShortcut.Enabled = False
            cmdBatch.Enabled = False
            chkIncludeFolder.Enabled = False

            Batch = vbNullString
            BatchPath = vbNullString

            lblEstimated.Visible = False
            lblEstimatedV.Visible = False
            lblFldrLft.Visible = False
            lblFldrLftV.Visible = False
            lblFlsLft.Visible = False
            lblFlsLftV.Visible = False
            lblMBytes.Visible = False
            lblMBytesV.Visible = False

            lblFileSize.Visible = False
            lblFileSizeV.Visible = False

        End If

        ' Set last, so Resize events raised by the size changes above were ignored; tmrDelay is
        ' started only after all setup.
        FormLoaded = True
        tmrDelay.Enabled = True

    End Sub

    Private Sub frmXcopy_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim Caption As String = vbNullString

        ' Resize events raised during Load are ignored until FormLoaded is set.
        If Not FormLoaded Then Exit Sub

        btnXpand.Left = Me.ClientRectangle.Width - btnXpand.Width
        ' When minimized the caption shows the percentage and source path if lblPcent is visible;
        ' otherwise Caption keeps its empty starting value and the title becomes blank.
        If WindowState = FormWindowState.Minimized Then
            If Me.lblPcent.Visible Then
                Caption = "iXCopy [" & Me.lblPcent.Text & "] from " & txtFrom.Text
            End If


        Else
            Caption = "iXCopy " & GetAppVersion()

        End If

        ' Comparing first avoids a repaint on every resize step when the caption has not changed.
        If Me.Text <> Caption Then
            Me.Text = Caption
            Me.Refresh()
        End If

    End Sub

    Private Sub frmXcopy_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed

        Dim Idx As Integer
        Dim LastInx As Integer

        Try
            ' The animation is closed before its file is deleted below.
            Animation1.Close()
            ' A window closed while it loads, as for help, leaves the stored history as it is.
            If FormLoaded Then
                With cboRecent
                    LastInx = .Items.Count
                    ' At most 25 entries are kept; e.g. 30 items store HistCnt 25 and Hist0 to
                    ' Hist24, and Load reads back only that many.
                    If LastInx > 25 Then LastInx = 25

                    SaveSetting(My.Application.Info.Title, "Settings", "HistCnt", CStr(LastInx))

                    For Idx = 0 To LastInx - 1
                        SaveSetting(My.Application.Info.Title, "Settings", "Hist" & CStr(Idx), .Items.Item(Idx).ToString())
                    Next Idx
                End With
            End If
            ' File.Delete does not throw when the file is already gone.
            IO.File.Delete(AviFile)

        Finally
            ' Runs even if saving or deleting throws, so FormLoaded is always False afterwards
            ' while the exception still propagates.
            FormLoaded = False
        End Try

    End Sub

    Private Sub frmTime_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles frmTime.Paint
        With frmTime
            ' A grey line with a white line one pixel below draws an etched divider 6 pixels above
            ' the height of chkExitApp, measured from the frame's bottom.
            Dim Y As Integer = .Height - chkExitApp.Height - 6
            e.Graphics.DrawLine(Pens.LightGray, 0, Y, .Width, Y)
            e.Graphics.DrawLine(Pens.White, 0, Y + 1, .Width, Y + 1)
        End With
    End Sub

    ''' <summary>
    ''' Removes every double quote, one per pass, until InStr finds none; e.g. a""b becomes a"b and
    ''' then ab. Trim runs only once, first, so a quoted value with spaces inside the quotes keeps
    ''' those spaces.
    ''' </summary>
    Private Function StripQuotes(ByVal InString As String) As String
        Dim Pos As Integer

        StripQuotes = Trim(InString)
        Pos = InStr(1, StripQuotes, """", CompareMethod.Binary)
        While Pos
            If Pos = 1 Then
                ' single dbl-quote at start
                StripQuotes = Mid(StripQuotes, 2)
            ElseIf Pos = Len(StripQuotes) Then
                ' signle dbl-quote at the end
                StripQuotes = VB.Left(StripQuotes, Pos - 1)
            Else
                ' pair of embeded quotes...ignoring first
                StripQuotes = VB.Left(StripQuotes, Pos - 1) & Mid(StripQuotes, Pos + 1)
            End If
            Pos = InStr(1, StripQuotes, """", CompareMethod.Binary)
        End While
    End Function

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        HelpInfo()
    End Sub

    ''' <summary>
    ''' Shown through CntrMsgBox with this form as owner; it is also called from Load for "/H"
    ''' before the form is shown.
    ''' </summary>
    Private Sub HelpInfo()
        CntrMsgBox(Me, My.Application.Info.Title & " " & GetAppVersion() & " " & My.Application.Info.Copyright & vbCrLf & vbCrLf & _
            "This is an Interactive XCopy Utility, allowing you to quickly run" & vbCrLf & _
            "common file backups that can be launched manually, through" & vbCrLf & _
            "shortcut icons or through batch files, which are also very fast." & vbCrLf & _
            vbCrLf & " Command Line Options:" & vbCrLf & vbCrLf & _
            "    /S[rc]=srcpath             Source path (From)" & vbCrLf & _
            "    /D[st]=dstpath            Destination path (To)" & vbCrLf & _
            "    /C[reateDest]               Create Destination path if it does not exist" & vbCrLf & _
            "    /L[ogFile]=LogData    Output log file path" & vbCrLf & _
            "    /L[ogFile]=+LogData Append new log entries to log file" & vbCrLf & vbCrLf & _
            "    /M[odified]                 Copy modified files" & vbCrLf & _
            "    /N[ew]                         Copy new or newer files" & vbCrLf & _
            "    /P[reExisting]              Copy files that pre-exist on the destination" & vbCrLf & _
            "    /O[R]                            Handle multiple select /M, /N/ /P as OR." & vbCrLf & vbCrLf & _
            "Note: If no /Modified, /New, or /Preexisting, then assume ALL files." & vbCrLf & _
            "          If just one of /M, /N, or /P, then assume ONLY this option." & vbCrLf & _
            "          If more than one of /M, /N, or /P, then assume AND processing," & vbCrLf & _
            "          unless OR box checked [/O], then treat as OR processing." & vbCrLf & vbCrLf & _
            "    /I[ncludeSubfldrs]      Include all subfolders from source path" & vbCrLf & _
            "    /R[esetArchive]           Reset Archive bit on source files" & vbCrLf & _
            "    /E                                  Do not include Hidden folders or files" & vbCrLf & _
            "    /Y                                  Do not include System folders or files" & vbCrLf & _
            "    /W                                 Do not include Windows folder or its subfolders" & vbCrLf & _
            "    /G                                  Do not include Program Files or its subfolders" & vbCrLf & _
            "    /T                                  Do not include empty folders" & vbCrLf & _
            "    /F                                  Copy folders only (build path structure only)" & vbCrLf & _
            "    /X                                  Exit application after an XCopy run" & vbCrLf & vbCrLf & _
            "    /H[elp]                         This help message", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "iXCopy Help")
    End Sub

    Private Sub cmdBrowseFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseFrom.Click
        Dim DirName As String

        ' An empty result, such as from a cancelled dialog, leaves txtFrom unchanged.
        DirName = DirBrowser(Me.Handle.ToInt32(), BrowseOption.ViewDirsOnly, "Select Source Path", Nothing)
        If Len(DirName) Then
            txtFrom.Text = DirName
        End If

    End Sub

    Private Sub cmdBrowseTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseTo.Click
        Dim DirName As String

        ' The source path is offered as the starting folder, unless it starts with "(", in which
        ' case Nothing is passed.
        DirName = VB.Trim$(txtFrom.Text)
        If VB.Left(DirName, 1) = "(" Then
            DirName = Nothing
        End If

        DirName = DirBrowser(Me.Handle.ToInt32(), BrowseOption.ViewDirsOnly, "Select Desintation Path", DirName)
        If Len(DirName) Then
            txtTo.Text = DirName
        End If

    End Sub

    Private Sub cmdLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogfile.Click

        Dim sFile As String = SelectFile()
        ' An empty result, such as a cancelled dialog, leaves LogFile, the text box and the stored
        ' setting unchanged.
        If Len(sFile) Then
            LogFile = sFile
            txtLogfile.Text = LogFile
            SaveSetting(My.Application.Info.Title, "Settings", "LogFile", LogFile)
        End If

    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click
        ' With the "Close" caption the form closes, and FormClosing lets the close go ahead; any
        ' other caption requests a cancel instead, with the same steps as FormClosing.
        If cmdQuit.Text = "Close" Then
            Me.Close()
            Exit Sub
        End If
        CopyCancel = True
        Cancel = True
        cmdQuit.Enabled = False
        cmdXcopy.Enabled = False
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

    End Sub

End Class
