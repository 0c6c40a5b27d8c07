''' <summary>
''' Checks the window's dialogs: help, log-file and folder choosers, batch files, the log viewer and
''' the command-line view. Answer queues replies for the program's file dialogs, folder dialogs and
''' message boxes, and Shown reads back what they displayed, tagged as [MessageBox], [Open],
''' [Browse] or [ShellExecute]. Forms that the program opens itself are handled through WhenShown
''' instead. Some tests close the window and reopen the default instance, to check that what was
''' saved on close comes back on load.
''' </summary>
Public Class DialogTests

    ' Help closes the window as it loads, and leaves the stored recent configurations.
    <Fact>
    Sub HelpShowsTheSwitchesAndCloses()
        ' The settings are stored under the assembly's name, so that name is used to seed and read
        ' them.
        Dim Title As String = GetType(iXCopy.frmXcopy).Assembly.GetName().Name
        SaveSetting(Title, "Settings", "Hist0", "/S=\a /D=\b")
        SaveSetting(Title, "Settings", "HistCnt", "1")
        Assert.Contains("Command Line Options:", Launch("/H"))
        ' An unknown argument also brings up the switch list.
        Assert.Contains("/H[elp]", Launch("notaswitch"))
        ' Neither help launch changed the seeded history count.
        Assert.Equal("1", GetSetting(Title, "Settings", "HistCnt"))
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Answer()
        Window.cmdHelp.PerformClick()
        Assert.Contains("[MessageBox] iXCopy Help", Shown())
        Window.Close()
    End Sub

    <Fact>
    Sub LogFileIsChosenSavedAndRestored()
        Dim LogFile As String = Tree() & "\chosen.log"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        ' The Open dialog answers with this path.
        Answer(LogFile)
        Window.cmdLogfile.PerformClick()
        Assert.Contains("[Open] Select Log File", Shown())
        Assert.Equal(LogFile, Window.txtLogfile.Text)
        ' An empty answer cancels the dialog, and the box keeps the earlier choice.
        Answer("")
        Window.cmdLogfile.PerformClick()
        Assert.Equal(LogFile, Window.txtLogfile.Text)
        Window.Close()
        Window = iXCopy.My.MyProject.Forms.frmXcopy
        Window.Show()
        ' The reopened window fills its fields from a timer, so events are pumped until that timer
        ' stops.
        While Window.tmrDelay.Enabled
            Pump()
        End While
        Assert.Equal(LogFile, Window.txtLogfile.Text)
        Window.Close()
    End Sub

    ' A cancelled dialog leaves the log that the box shows in use.
    <Fact>
    Sub CancelledLogDialogKeepsTheLog()
        Dim Src As String = Tree("a.txt"), Dst As String = Tree(), LogFile As String = Tree() & "\copy.log"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        ' The first click picks the log, and the second click's dialog is cancelled.
        Answer(LogFile, "")
        Window.cmdLogfile.PerformClick()
        Window.cmdLogfile.PerformClick()
        Window.txtFrom.Text = Src
        Window.txtTo.Text = Dst
        Window.cmdXcopy.PerformClick()
        ' The log from the first pick is still written after the cancelled second dialog.
        Assert.Contains("End XCPY", File.ReadAllText(LogFile))
        Assert.True(Window.btnViewLog.Visible)
        Window.Close()
    End Sub

    <Fact>
    Sub BrowsingFillsFromAndTo()
        Dim Src As String = Tree(), Dst As String = Tree()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Answer(Src)
        Window.cmdBrowseFrom.PerformClick()
        Assert.Equal(Src, Window.txtFrom.Text)
        Answer(Dst)
        Window.cmdBrowseTo.PerformClick()
        ' The destination dialog opens on the folder already in From.
        Assert.Contains("[Browse] Select Desintation Path" & vbLf & "Folder: " & Src, Shown())
        Assert.Equal(Dst, Window.txtTo.Text)
        Answer("")
        Window.cmdBrowseTo.PerformClick()
        Assert.Equal(Dst, Window.txtTo.Text)
        Window.Close()
    End Sub

    <Fact>
    Sub BatchFileGetsOneStartLineAClick()
        Dim Src As String = Tree(), Dst As String = Tree(), Batch As String = Tree() & "\backup.bat"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Window.txtFrom.Text = Src
        Window.txtTo.Text = Dst
        ' This path answers the save dialog, and the reminder box that follows takes its first
        ' button.
        Answer(Batch)
        Window.cmdBatch.PerformClick()
        Dim Args As String = "/S=" & Src & " /D=" & Dst
        Assert.Contains("Reminder", Shown())
        ' Making a batch line also puts its command line at the top of the recent list.
        Assert.Equal(Args, Window.cboRecent.Items(0).ToString())
        Dim Lines() As String = File.ReadAllLines(Batch)
        Assert.Equal(4, Lines.Length)
        Assert.Equal("@Echo iXCopy Backup Batch file", Lines(0))
        ' The third line starts the program's executable with the same switches that the window
        ' shows.
        Assert.Matches("^Start .*\.exe " & Text.RegularExpressions.Regex.Escape(Args) & "$", Lines(2))
        Assert.Equal("@Exit", Lines(3))
        ' The second click shows a "File So Far:" box rather than asking for a file.
        Window.chkSubdirs.Checked = True
        Answer()
        Window.cmdBatch.PerformClick()
        Assert.Contains("File So Far:", Shown())
        ' The new Start line goes in before @Exit, so it is now the fourth line, carrying the /I
        ' that the ticked box adds.
        Assert.EndsWith("/I " & Args, File.ReadAllLines(Batch)(3))
        Window.Close()
    End Sub

    ' An existing batch file is left as it was on Cancel or when it cannot be read, when the next
    ' click asks for a file again, and appended to up to its @Exit line, or overwritten.
    <Fact>
    Sub ExistingBatchFileIsAppendedOrOverwritten()
        Dim Src As String = Tree(), Dst As String = Tree(), Batch As String = Tree() & "\backup.bat"
        Dim Old As String = "@Echo old" & vbCrLf & "Start old" & vbCrLf & "@Exit" & vbCrLf & "after" & vbCrLf
        File.WriteAllText(Batch, Old)
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Window.txtFrom.Text = Src
        Window.txtTo.Text = Dst
        ' The replies are the path, "Cancel" for the overwrite question, then an empty answer that
        ' cancels the second click's file dialog.
        Answer(Batch, "Cancel", "")
        Window.cmdBatch.PerformClick()
        Window.cmdBatch.PerformClick()
        ' Two file dialogs were shown, so after a cancel the next click asks for a file again.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(Shown(), "\[Open\] Create BATCH File").Count)
        Assert.Equal(Old, File.ReadAllText(Batch))
        ' Held open with no one else to read it, it cannot be appended to and is left as it was.
        Using Held As New FileStream(Batch, FileMode.Open, FileAccess.Read, FileShare.Write)
            ' "No" chooses to append, which needs the existing file to be read first.
            Answer(Batch, "No", "")
            Window.cmdBatch.PerformClick()
        End Using
        Assert.Contains("Cannot read selected batch file", Shown())
        Assert.Equal(Old, File.ReadAllText(Batch))
        Answer(Batch, "No")
        Window.cmdBatch.PerformClick()
        Assert.Contains("backup.bat Already Exists" & vbLf & "Batch File 'backup.bat' Already Exists. Overwrite?", Shown())
        Dim Lines() As String = File.ReadAllLines(Batch)
        ' When appending, lines after @Exit are dropped and the new Start line goes just before
        ' @Exit.
        Assert.Equal({"@Echo old", "Start old", Lines(2), "@Exit"}, Lines)
        Assert.StartsWith("Start ", Lines(2))
        Window.Close()
        ' A fresh window is opened so that the next click asks for a file again.
        Window = OpenWindow()
        Window.txtFrom.Text = Src
        Window.txtTo.Text = Dst
        Answer(Batch, "Yes")
        Window.cmdBatch.PerformClick()
        Assert.Equal("@Echo iXCopy Backup Batch file", File.ReadAllLines(Batch)(0))
        Window.Close()
    End Sub

    <Fact>
    Sub ViewLogOpensTheLogOfTheRun()
        Dim Src As String = Tree("a.txt"), Dst As String = Tree(), LogFile As String = Tree() & "\copy.log"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Answer()
        Run(Window, "/S=" & Src & " /D=" & Dst & " /L=" & LogFile)
        Assert.True(Window.btnViewLog.Visible)
        Window.btnViewLog.PerformClick()
        ' The log is handed to the shell to open.
        Assert.Contains("[ShellExecute] open " & LogFile, Shown())
        File.Delete(LogFile)
        Dim ErrorShown As String = Nothing
        ' The log is gone, so the program opens a form of its own; its caption is captured before
        ' it is closed.
        WhenShown(Sub(Box)
                      ErrorShown = Box.Text
                      Box.Close()
                  End Sub)
        Window.btnViewLog.PerformClick()
        Assert.Equal("Error", ErrorShown)
        Window.Close()
    End Sub

    ' The window's settings give the command line, which read back gives the same settings.
    <Fact>
    Sub CommandLineFormatRoundTrips()
        ' The folder "a b" and the log name both contain spaces, so the command line quotes them.
        Dim Src As String = Tree("a b/"), LogFile As String = Tree() & "\my log.txt"
        ' Every switch is set, and "+" stays inside the quotes, before the log name.
        Dim Args As String = "/M /N /O /R /I /E /Y /W /G /F /T /C /X /S=""" & Src & "\a b"" /D=" & Src & "\out /L=""+" & LogFile & """"
        File.WriteAllText(LogFile, "")
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Choose(Window, Args)
        Answer()
        ' View puts the full command line on the clipboard and shows it in a message box.
        Window.cmdView.PerformClick()
        Dim CmdLine As String = Clipboard.GetText()
        Assert.EndsWith(".exe " & Args, CmdLine)
        Assert.Contains(CmdLine, Shown())
        ' Choosing a line with /P alone resets every other option, and both path boxes show their
        ' placeholder texts.
        Choose(Window, "/P")
        Assert.Equal("(Folder path to copy out of)", Window.txtFrom.Text)
        Assert.Equal("(Folder path to copy into)", Window.txtTo.Text)
        Assert.True(Window.chkPreExisting.Checked)
        Assert.False(Window.chkNewOnly.Checked)
        Window.Close()
    End Sub

End Class
