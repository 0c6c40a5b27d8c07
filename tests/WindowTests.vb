''' <summary>
''' Checks window features that open forms of their own or change the window itself: desktop
''' shortcuts, the list of copied files, pausing and stopping, widening, and the destination check.
''' WhenShown answers the forms the program opens, while Answer and Shown cover message boxes.
''' ReadLink pulls the strings back out of a shortcut file, so that the test can compare them with
''' the window's command line.
''' </summary>
Public Class WindowTests

    ' The strings of a Shell Link file: its target, then description, working folder, arguments
    ' and icon where they are set.
    Private Shared Function ReadLink(ByVal LinkFile As String) As String()
        Dim Data() As Byte = File.ReadAllBytes(LinkFile)
        ' The first four bytes must equal &H4C, the same offset that the reads below use as Info.
        Assert.Equal(&H4C, BitConverter.ToInt32(Data, 0))
        ' These flag bits say which of the four optional strings follow.
        Dim Flags As Integer = BitConverter.ToInt32(Data, 20)
        Dim Info As Integer = &H4C
        ' The target's start is Info plus the 32-bit offset found at Info+16; it runs to the next
        ' zero byte and is read in the default encoding.
        Dim Base As Integer = Info + BitConverter.ToInt32(Data, Info + 16)
        Dim Strings As New List(Of String) From {Text.Encoding.Default.GetString(Data, Base, Array.IndexOf(Data, CByte(0), Base) - Base)}
        Dim At As Integer = Info + BitConverter.ToInt32(Data, Info)
        ' Each set flag gives a 16-bit count followed by that many UTF-16 characters; a count of
        ' 5, for example, moves At on by 12 bytes.
        For Each Flag As Integer In {&H4, &H10, &H20, &H40}
            If (Flags And Flag) <> 0 Then
                Dim Count As Integer = BitConverter.ToInt16(Data, At)
                Strings.Add(Text.Encoding.Unicode.GetString(Data, At + 2, Count * 2))
                At += 2 + Count * 2
            Else
                Strings.Add("")
            End If
        Next
        Return Strings.ToArray()
    End Function

    <Fact>
    Sub ShortcutOnTheDesktopCarriesTheCommandLine()
        Dim Src As String = Tree(), Dst As String = Tree()
        Dim Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Directory.CreateDirectory(Desktop)
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Window.txtFrom.Text = Src
        Window.txtTo.Text = Dst
        WhenShown(Sub(Box)
                      ' The name prompt gets "My Backup" in its first text box and is accepted.
                      Box.Controls.OfType(Of TextBox)().First().Text = "My Backup"
                      Box.AcceptButton.PerformClick()
                  End Sub)
        Answer()
        Window.cmdShortcut.PerformClick()
        Assert.Contains("Desktop shortcut 'My Backup' created.", Shown())
        Dim Args As String = "/S=" & Src & " /D=" & Dst
        ' The program runs inside the test process, so the shortcut targets the test executable;
        ' the working folder and the icon are empty.
        Assert.Equal({Path.GetDirectoryName(GetType(WindowTests).Assembly.Location) & "\iXCopy.Tests.exe", "Backup '" & Src & "' to '" & Dst & "'", "", Args, ""},
                     ReadLink(Desktop & "/My Backup.lnk"))
        Assert.Equal(Args, Window.cboRecent.Items(0).ToString())
        ' Cancelling the name prompt creates no second shortcut.
        WhenShown(Sub(Box) Box.CancelButton.PerformClick())
        Window.cmdShortcut.PerformClick()
        Assert.Single(Directory.GetFiles(Desktop, "*.lnk"))
        Window.Close()
    End Sub

    <Fact>
    Sub CopiedFilesAreListedNumberedAndSorted()
        Dim Src As String = Tree("b.txt", "a.txt"), Dst As String = Tree()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Run(Window, "/S=" & Src & " /D=" & Dst)
        Assert.True(Window.btnViewList.Visible)
        Dim Caption As String = Nothing, List As String = Nothing
        WhenShown(Sub(Box)
                      Caption = Box.Text
                      List = Box.Controls(0).Text
                      Box.Close()
                  End Sub)
        Window.btnViewList.PerformClick()
        Assert.Equal("Files Copied (2)", Caption)
        ' Entries are sorted even though b.txt was created first, and each one is numbered with
        ' six digits and two spaces.
        Assert.Equal("000001  " & Src & "\/a.txt" & vbCrLf & "000002  " & Src & "\/b.txt", List)
        ' A run whose destination cannot be created lists nothing.
        WhenShown(Sub(Box) Box.Close())
        Answer()
        Run(Window, "/C /S=" & Src & " /D=" & Tree("file") & "\file\sub")
        Assert.False(Window.btnViewList.Visible)
        Window.Close()
    End Sub

    ' Pausing and stopping are done from the run's own status updates, as a user clicks during it.
    <Fact>
    Sub RunPausesContinuesAndStops()
        Dim Names As New List(Of String)
        For i As Integer = 1 To 40
            Names.Add("f" & i & ".txt")
        Next
        Dim Src As String = Tree(Names.ToArray()), Dst As String = Tree()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Dim Captions As New List(Of String)
        ' Stopper fires 300 ms after the pause: it records "Continue", resumes the run, then
        ' records the captions and closes the window mid-run.
        Dim Stopper As New Timer With {.Interval = 300}
        AddHandler Stopper.Tick,
            Sub()
                Stopper.Stop()
                Captions.Add(Window.cmdXcopy.Text)
                Window.cmdXcopy.PerformClick()
                Captions.Add(Window.cmdXcopy.Text & " " & Window.cmdQuit.Text)
                Window.Close()
            End Sub
        AddHandler Window.lblStatus.TextChanged,
            Sub()
                ' On the first status naming f1.txt, the captions are recorded while the run is
                ' going and the run is paused; Captions.Count keeps this to a single time.
                If Window.lblStatus.Text.EndsWith("f1.txt") AndAlso Captions.Count = 0 Then
                    Captions.Add(Window.cmdXcopy.Text & " " & Window.cmdQuit.Text)
                    Window.cmdXcopy.PerformClick()
                    Stopper.Start()
                End If
            End Sub
        Run(Window, "/X /S=" & Src & " /D=" & Dst)
        Assert.Equal({"Pause STOP", "Continue", "Pause STOP"}, Captions)
        ' Some files are copied, but not all 40, because the close stopped the run.
        Assert.InRange(Directory.GetFiles(Dst).Length, 1, 39)
        ' The close during the run did not close the window, and the quit button now reads
        ' "Close".
        Assert.True(Window.Visible)
        Assert.Equal("Close", Window.cmdQuit.Text)
        For i As Integer = 1 To 5
            Pump()
        Next
        Assert.True(Window.Visible)
        Window.Close()
        Assert.False(Window.Visible)
    End Sub

    <Fact>
    Sub WidthExpandsToTheScreenEdgeAndBack()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Dim Start As Integer = Window.Width
        Window.btnXpand.PerformClick()
        ' Expanded, the window reaches the primary screen's right edge.
        Assert.Equal(Screen.PrimaryScreen.Bounds.Right - Window.Left, Window.Width)
        Assert.Equal("3", Window.btnXpand.Text)
        Window.btnXpand.PerformClick()
        Assert.Equal(Start, Window.Width)
        Assert.Equal("4", Window.btnXpand.Text)
        Window.Close()
    End Sub

    <Fact>
    Sub CreateDestinationCheckLeavesNothingBehind()
        Dim Root As String = Tree("file")
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        ' This path lies below a file, so ticking the box reports that it cannot be created.
        Window.txtTo.Text = Root & "\file\sub"
        Answer()
        Window.chkCreateDest.Checked = True
        Assert.Contains("Cannot create path:", Shown())
        Window.chkCreateDest.Checked = False
        Window.txtTo.Text = Root & "\new"
        Answer()
        Window.chkCreateDest.Checked = True
        ' OnKeyDown is protected, so Enter is sent to the destination box through reflection.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Window.txtTo, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal("", Shown())
        ' Neither the tick nor Enter created the new folder.
        Assert.Equal("file", Listing(Root))
        Window.Close()
    End Sub

End Class
