' Keeps the form's height fixed and its width between its startup width and the screen's working
' width. It also keeps a list of saved configurations in cboRecent, with the most recent first.
' Choosing an entry moves it to the top and passes its text to ProcessCmd, which resets every
' option control and then sets them from the slash switches in that text. AddItemToHistory puts a
' new or repeated entry at the top. The shared Checking flag is raised around each change the code
' makes to the selection, so the SelectedIndexChanged handler does not apply an entry a second
' time.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Partial Friend Class frmXcopy
    Inherits System.Windows.Forms.Form
#Region "Form Size Restriction Functions"

    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Private Structure MINMAXINFO
        Dim ptReserved As POINTAPI
        Dim ptMaxSize As POINTAPI
        Dim ptMaxPosition As POINTAPI
        Dim ptMinTrackSize As POINTAPI
        Dim ptMaxTrackSize As POINTAPI
    End Structure

    ''' <summary>
    ''' Gets the module handle of the calling assembly's first module and narrows it to an Integer.
    ''' </summary>
    Function AppInstance() As Integer
        AppInstance = System.Runtime.InteropServices.Marshal.GetHINSTANCE(System.Reflection.Assembly.GetCallingAssembly.GetModules()(0)).ToInt32
    End Function
    ''' <summary>
    ''' Only the min/max query is intercepted. The limits set are a tracking width from FormStartWd
    ''' up to the working-area width, with the height pinned at FormStartHt. With a 600 by 400
    ''' start, the user can widen the form but never change its height.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim minmax As MINMAXINFO
        Select Case m.Msg
            Case WM_GETMINMAXINFO
                ' A zero start width means the startup size is not known yet, so the system
                ' defaults stay in place.
                If FormStartWd = 0 Then
                    MyBase.WndProc(m)
                Else
                    ' The structure is copied out of the unmanaged buffer, edited, then copied
                    ' back, because editing the managed copy alone would change nothing.
                    minmax = CType(Marshal.PtrToStructure(m.LParam, minmax.GetType), MINMAXINFO)
                    minmax.ptMinTrackSize.X = FormStartWd
                    minmax.ptMinTrackSize.Y = FormStartHt
                    minmax.ptMaxTrackSize.X = My.Computer.Screen.WorkingArea.Width
                    ' The maximum and minimum track heights are equal, which is what locks the
                    ' height.
                    minmax.ptMaxTrackSize.Y = FormStartHt
                    Marshal.StructureToPtr(minmax, m.LParam, True)
                    m.Result = New System.IntPtr(0)
                End If
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

#End Region
    ''' <summary>
    ''' Clears the combo items and writes a stored HistCnt of zero under the application title's
    ''' Settings section; the tooltip returns to its generic text.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        If CntrMsgBox(Me, "Verify clearing history of previous configurations.", VB.MsgBoxStyle.Question + VB.MsgBoxStyle.YesNo, "Verify History Delete") = VB.MsgBoxResult.No Then Exit Sub
        cboRecent.Items.Clear()
        SaveSetting(My.Application.Info.Title, "Settings", "HistCnt", "0")
        ToolTip1.SetToolTip(cboRecent, "Recent configurations. Select from dropdown list to activate selection")
    End Sub

    Private Sub cboRecent_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRecent.SelectedIndexChanged
        Dim Itm As String
        If Not FormLoaded Then Exit Sub
        ' Mono also raises this with no selection when the selected entry is removed or cleared.
        If Checking OrElse cboRecent.SelectedIndex < 0 Then Exit Sub
        ' Checking is set before the reorder because setting SelectedIndex to 0 raises this event
        ' again, and the guard above then returns early.
        Checking = True
        With cboRecent
            ' The text is read before RemoveAt, since removal shifts the indexes.
            Itm = .Items.Item(.SelectedIndex).ToString
            ToolTip1.SetToolTip(cboRecent, Itm)
            .Items.RemoveAt(.SelectedIndex)
            .Items.Insert(0, Itm)
            .SelectedIndex = 0
            ProcessCmd(Itm)
        End With
        Checking = False
    End Sub
    ''' <summary>
    ''' Entries are compared without regard to case, so "/s=C:\A" and "/S=c:\a" count as one entry.
    ''' The first match is removed and the text is inserted at index 0.
    ''' </summary>
    Private Sub AddItemToHistory(ByVal Itm As String)
        Dim Idx As Integer
        With cboRecent
            For Idx = 0 To .Items.Count - 1
                If VB.StrComp(Itm, .Items.Item(Idx).ToString, VB.CompareMethod.Text) = 0 Then
                    .Items.RemoveAt(Idx)
                    ' The loop must stop right after RemoveAt: its bound was fixed at the old
                    ' count, so going on would read past the shortened list.
                    GoTo DoneTest
                End If
            Next Idx
DoneTest:
            ' Raised so that the selection change below does not run ProcessCmd again through
            ' SelectedIndexChanged.
            Checking = True
            .Items.Insert(0, Itm)
            ToolTip1.SetToolTip(cboRecent, Itm)
            .SelectedIndex = 0
            Checking = False
        End With
    End Sub
    ''' <summary>
    ''' Every option is cleared and every path box reset to its placeholder first, so a switch
    ''' missing from Txt ends unchecked instead of keeping an earlier value.
    ''' </summary>
    Private Sub ProcessCmd(ByVal Txt As String)
        Dim Cmd As String
        Dim Fld As String
        Dim Idx As Integer
        Dim CmdTxt As String
        Dim DrV As String
        Dim iFrom As String
        chkModified.Checked = False
        chkNewOnly.Checked = False
        chkPreExisting.Checked = False
        chkRstArchive.Checked = False
        chkSubdirs.Checked = False
        chkIncludeFolder.Checked = False
        chkAppend.Checked = False
        chkNoHidden.Checked = False
        chkNoSys.Checked = False
        chkNoWin.Checked = False
        chkNoPgm.Checked = False
        chkOR.Checked = False
        chkCopyFldrs.Checked = False
        chkNoEmptyFldrs.Checked = False
        chkCreateDest.Checked = False
        chkExitApp.Checked = False
        txtTo.Text = "(Folder path to copy into)"
        txtFrom.Text = "(Folder path to copy out of)"
        txtLogfile.Text = "(Path to write log entries)"
        _imgCheck_0.Image = Nothing
        _imgCheck_1.Image = Nothing
        _imgCheck_2.Image = Nothing
        CmdTxt = Txt
        If Len(CmdTxt) Then
            ' The added slash ends the last switch. For "/M /D=E:\Bak" this gives "/M /D=E:\Bak/";
            ' the search from position 2 finds the slash at 4, so Cmd is "/M" and CmdTxt becomes
            ' "/D=E:\Bak/".
            CmdTxt = CmdTxt & "/"
            Idx = InStr(2, CmdTxt, "/")
            While Idx
                Cmd = Trim(VB.Left(CmdTxt, Idx - 1))
                CmdTxt = Mid(CmdTxt, Idx)
                ' Only the letter after the slash, in upper case, picks the option, and unknown
                ' letters are skipped.
                Fld = UCase(Mid(Cmd, 2, 1))
                If Fld = "M" Then
                    chkModified.Checked = True
                ElseIf Fld = "N" Then
                    chkNewOnly.Checked = True
                ElseIf Fld = "P" Then
                    chkPreExisting.Checked = True
                ElseIf Fld = "O" Then
                    chkOR.Checked = True
                ElseIf Fld = "R" Then
                    chkRstArchive.Checked = True
                ElseIf Fld = "I" Then
                    chkSubdirs.Checked = True
                ElseIf Fld = "E" Then
                    chkNoHidden.Checked = True
                ElseIf Fld = "Y" Then
                    chkNoSys.Checked = True
                ElseIf Fld = "W" Then
                    chkNoWin.Checked = True
                ElseIf Fld = "G" Then
                    chkNoPgm.Checked = True
                ElseIf Fld = "F" Then
                    chkCopyFldrs.Checked = True
                ElseIf Fld = "T" Then
                    chkNoEmptyFldrs.Checked = True
                ElseIf Fld = "C" Then
                    chkCreateDest.Checked = True
                ElseIf Fld = "X" Then
                    chkExitApp.Checked = True
                ElseIf Fld = "S" Then
                    ' The value is whatever follows the first "=", unquoted and trimmed; a switch
                    ' without "=" is ignored.
                    Idx = InStr(1, Cmd, "=")
                    If Idx Then
                        iFrom = Trim(StripQuotes(Mid(Cmd, Idx + 1)))
                        ' A trailing backslash asks for the folder itself to be included unless
                        ' the path is a root. "C:\" (length 3) is a drive root, and "\\srv\share\"
                        ' is a share root because the backslash after the share is its last
                        ' character; "C:\Data\" checks chkIncludeFolder.
                        If VB.Right(iFrom, 1) = "\" Then
                            DrV = Mid(iFrom, 2, 1)
                            If DrV = "\" Then
                                Idx = InStr(3, iFrom, "\")
                                Idx = InStr(Idx + 1, iFrom, "\")
                                If Idx Then
                                    If Idx <> Len(iFrom) Then chkIncludeFolder.Checked = True
                                End If
                            ElseIf DrV = ":" Then
                                If Len(iFrom) <> 3 Then chkIncludeFolder.Checked = True
                            Else
                                ' A path with no drive or share, such as "\Data\", is never a root.
                                chkIncludeFolder.Checked = True
                            End If
                            ' The trailing backslash is always dropped, so "C:\" is shown as "C:".
                            iFrom = VB.Left(iFrom, Len(iFrom) - 1)
                        End If
                        txtFrom.Text = iFrom
                        If Len(txtFrom.Text) Then _imgCheck_0.Image = imgCNC.Image
                    End If
                ElseIf Fld = "D" Then
                    Idx = InStr(1, Cmd, "=")
                    If Idx Then
                        txtTo.Text = Trim(StripQuotes(Mid(Cmd, Idx + 1)))
                        If Len(txtTo.Text) Then _imgCheck_1.Image = imgCNC.Image
                    End If
                ElseIf Fld = "L" Then
                    Idx = InStr(1, Cmd, "=")
                    If Idx Then
                        ' LogFile is also the value btnViewLog opens, so it is set along with the
                        ' text box.
                        LogFile = Trim(StripQuotes(Mid(Cmd, Idx + 1)))
                        If Len(LogFile) Then
                            ' A leading "+" selects append mode: "+ C:\run.log" gives "C:\run.log"
                            ' with chkAppend checked.
                            If VB.Left(LogFile, 1) = "+" Then
                                LogFile = LTrim(Mid(LogFile, 2))
                                chkAppend.Checked = True
                            End If
                            txtLogfile.Text = LogFile
                            _imgCheck_2.Image = imgCNC.Image
                        End If
                    End If
                End If
                Idx = InStr(2, CmdTxt, "/")
            End While
        End If
    End Sub

    Private Sub tmrExit_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrExit.Tick
        ' Disabled first so the timer acts only once; the form closes only when the exit option is
        ' checked.
        tmrExit.Enabled = False
        CmdLineMode = False
        If chkExitApp.CheckState Then
            cmdQuit.Text = "Close"
            Me.Close()
        End If
    End Sub

    Private Sub btnViewList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewList.Click
        ' Shown modally, after which the main form is raised and activated again.
        frmViewCopiedFiles.ShowDialog(Me)
        Me.BringToFront()
        Me.Activate()
    End Sub

    Private Sub btnViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewLog.Click
        Call OpenFilePath(Me.Handle, LogFile)
    End Sub

    Private Sub btnXpand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnXpand.Click
        ' The button text, "4" or "3", records which width state the form is in.
        If btnXpand.Text = "4" Then
            ' Stretches the form from its current left edge to the primary screen's right edge.
            Me.Width = Screen.PrimaryScreen.Bounds.Right - Me.Left
            ToolTip1.SetToolTip(btnXpand, "Collapse width of form to the startup width")
            btnXpand.Text = "3"
        Else
            Me.Width = FormStartWd
            ToolTip1.SetToolTip(btnXpand, "Expand width of form to the right edge of the screen")
            btnXpand.Text = "4"
        End If
        ' Moves the button back against the client area's right edge after the width change.
        btnXpand.Left = Me.ClientRectangle.Width - btnXpand.Width
    End Sub

End Class
