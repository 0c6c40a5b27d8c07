''' <summary>
''' Drives the copy through the main window and as a separate process, and checks each switch by
''' what lands in the destination, the log or the window's counters. Each test builds fresh folder
''' trees with Tree and compares destinations through Listing's sorted, "/"-separated names. Most
''' cases load a command line into the window with Run, and the window is reused across runs within
''' a test. Pair, Copied and CopiedBy set up one fixed trio of older, equal and missing files and
''' report which ones a run overwrote. Dialog answers must be queued with Answer before the click
''' that raises them, and Shown reads back what those dialogs displayed.
''' </summary>
Public Class CopyTests

    <Fact>
    Sub WindowCopiesATreeAndLogsIt()
        ' Dst starts empty, so Listing afterwards shows only what the copy created.
        Dim Src As String = Tree("a.txt", "sub/b.txt", "sub/deep/c.txt"), Dst As String = Tree()
        ' The log sits in a tree of its own, so it never appears in Listing(Dst).
        Dim LogFile As String = Tree() & "\copy.log"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Window.txtFrom.Text = Src
        Window.txtTo.Text = Dst
        Window.txtLogfile.Text = LogFile
        Window.chkSubdirs.Checked = True
        Assert.True(Window.cmdXcopy.Enabled)
        ' No lines are queued, so the message box at the end of the run takes its first button.
        Answer()
        Window.cmdXcopy.PerformClick()
        ' Listing sorts ordinally and gives folders a trailing "/", so each folder comes just
        ' before its own contents.
        Assert.Equal("a.txt sub/ sub/b.txt sub/deep/ sub/deep/c.txt", Listing(Dst))
        Dim Log As String = File.ReadAllText(LogFile)
        Assert.StartsWith("Begin XCPY from " & Src & " to " & Dst, Log)
        ' The logged source path carries "\/" where the program joins the relative name onto the
        ' backslash root that Tree returns.
        Assert.Contains("Copying File: """ & Src & "\/sub\/deep\/c.txt""", Log)
        Assert.Contains("End XCPY", Log)
        ' These labels end at 3 and 2, matching the three files and the two folders sub and
        ' sub/deep.
        Assert.Equal("3", Window.lblFlsLftV.Text)
        Assert.Equal("2", Window.lblFldrLftV.Text)
        Assert.Equal("0", Window.lblErrors.Text)
        Assert.True(Window.btnViewLog.Visible)
        Window.Close()
    End Sub

    ' A source may end in a file pattern, which takes the matching files of that folder.
    <Fact>
    Sub CommandLineCopiesAndExits()
        Dim Src As String = Tree("a.txt", "sub/b.txt", "c.dat"), Dst As String = Tree() & "\new", LogFile As String = Tree() & "\copy.log"
        ' The copy runs in its own process, and Launch waits up to 60 seconds for it to end with
        ' exit code 0; with /C the two-level "\new" destination is created.
        Launch("/I /C /S=" & Src & " /D=" & Dst & " /L=" & LogFile & " /X")
        ' sub/b.txt arrives, so subfolders are taken here.
        Assert.Equal("a.txt c.dat sub/ sub/b.txt", Listing(Dst))
        Assert.Contains("End XCPY", File.ReadAllText(LogFile))
        Dst = Tree()
        ' Without /I only the top folder is searched, and the pattern leaves out c.dat, so the
        ' result is a.txt alone.
        Launch("/S=" & Src & "\*.txt /D=" & Dst & " /X")
        Assert.Equal("a.txt", Listing(Dst))
    End Sub

    ' A source a.txt older at the destination, b.txt as old as there, and c.txt not there yet.
    Private Shared Function Pair(ByRef Dst As String) As String
        ' Each file starts with its own name as its content, as Tree writes it.
        Dim Src As String = Tree("a.txt", "b.txt", "c.txt")
        Dst = Tree()
        ' a.txt and b.txt are written to the destination with the content "old", and on both sides
        ' their write times are set to the same moment, midnight today.
        For Each Name As String In {"a.txt", "b.txt"}
            File.WriteAllText(Dst & "\" & Name, "old")
            File.SetLastWriteTime(Dst & "\" & Name, Today)
            File.SetLastWriteTime(Src & "\" & Name, Today)
        Next
        ' a.txt at the destination is then moved back one day, so only it is older than its
        ' source.
        File.SetLastWriteTime(Dst & "\a.txt", Today.AddDays(-1))
        Return Src
    End Function

    ''' <summary>
    ''' A file counts as copied only when its content equals its name, which means the source
    ''' replaced "old" or c.txt was newly created; for example, "a.txt c.txt".
    ''' </summary>
    Private Shared Function Copied(ByVal Dst As String) As String
        Dim Names As New List(Of String)
        For Each Name As String In {"a.txt", "b.txt", "c.txt"}
            If File.Exists(Dst & "\" & Name) AndAlso File.ReadAllText(Dst & "\" & Name) = Name Then Names.Add(Name)
        Next
        Return String.Join(" ", Names)
    End Function

    ' Runs each set of switches in turn over one such pair and gives what each run has copied.
    Private Shared Function CopiedBy(ParamArray Switches() As String) As String()
        ' Pair runs once, so each later run sees the destination as the earlier runs left it.
        Dim Dst As String = Nothing, Src As String = Pair(Dst)
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Dim Results As New List(Of String)
        For Each Switch As String In Switches
            Run(Window, Switch & " /S=" & Src & " /D=" & Dst)
            Results.Add(Copied(Dst))
        Next
        Window.Close()
        Return Results.ToArray()
    End Function

    <Fact>
    Sub NewTakesFilesMissingOrOlderAtTheDestination()
        ' b.txt has the same time on both sides, so /N skips it.
        Assert.Equal({"a.txt c.txt"}, CopiedBy("/N"))
    End Sub

    <Fact>
    Sub PreExistingTakesOnlyFilesAtTheDestination()
        ' /P ignores the times: both files that already exist are taken, and c.txt is not.
        Assert.Equal({"a.txt b.txt"}, CopiedBy("/P"))
    End Sub

    ' Mono's files carry no archive attribute, so /M alone selects nothing: with /N it must hold
    ' too, while /O takes what /N takes.
    <Fact>
    Sub SeveralFiltersMustAllHoldUnlessOr()
        ' The first run copies nothing, so the second run starts from the untouched pair.
        Assert.Equal({"", "a.txt c.txt"}, CopiedBy("/M /N", "/M /N /O"))
    End Sub

    <Fact>
    Sub IncludeFolderCopiesTheFolderItself()
        Dim Src As String = Tree("a.txt"), Dst As String = Tree()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        ' The box is ticked after the command line has filled the window, so it adds to that run's
        ' options.
        Run(Window, "/S=" & Src & " /D=" & Dst, Window.chkIncludeFolder)
        ' The backslashes are turned into "/" so that Path.GetFileName finds the last folder name
        ' of Src.
        Assert.Equal(Path.GetFileName(Src.Replace("\", "/")) & "/ " & Path.GetFileName(Src.Replace("\", "/")) & "/a.txt", Listing(Dst))
        ' Read back, a source with a trailing backslash and no drive letter ticks the box again.
        Dim Again As String = Tree()
        ' This command line has no box ticked; only its trailing backslash can make the run copy
        ' the folder itself.
        Run(Window, "/S=" & Src & "\ /D=" & Again)
        Assert.Equal(Listing(Dst), Listing(Again))
        Window.Close()
    End Sub

    ' A \\server\share\folder path with no drive mapped to the share copies that folder alone. The
    ' share is a folder two levels deep, such as \\tmp\share, and the destination is outside it.
    <Fact>
    Sub NetworkPathCopiesTheFolderNamed()
        ' Element 1 of the temp path split on "/" is the first folder under the root, for example
        ' "tmp" for "/tmp/", so Share becomes "\tmp\<random>".
        Dim Share As String = "\" & Path.GetTempPath().Split("/"c)(1) & "\" & Path.GetRandomFileName(), Dst As String = Tree()
        Directory.Move(Tree("data/a.txt", "data/sub/b.txt", "other/o.txt"), Share)
        Try
            Dim Window As iXCopy.frmXcopy = OpenWindow()
            ' The leading "\" makes the source "\\tmp\<random>\data"; the result holds neither the
            ' data folder itself nor other/o.txt.
            Run(Window, "/I /S=\" & Share & "\data /D=" & Dst)
            Assert.Equal("a.txt sub/ sub/b.txt", Listing(Dst))
            Window.Close()
        Finally
            ' The share lies outside the test's own trees, so it is removed even when an assertion
            ' fails.
            Directory.Delete(Share, True)
        End Try
    End Sub

    <Fact>
    Sub FolderOptionsShapeTheTree()
        Dim Src As String = Tree("a.txt", "empty/", "sub/b.txt", ".hidden/h.txt", ".h.txt")
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Dim Dst As String = Tree()
        ' With /T the empty folder is missing while the dot-named entries are copied.
        Run(Window, "/I /T /S=" & Src & " /D=" & Dst)
        Assert.Equal(".h.txt .hidden/ .hidden/h.txt a.txt sub/ sub/b.txt", Listing(Dst))
        Dst = Tree()
        ' With /F only folders are made, the empty one included.
        Run(Window, "/I /F /S=" & Src & " /D=" & Dst)
        Assert.Equal(".hidden/ empty/ sub/", Listing(Dst))
        Dst = Tree()
        ' With /E the empty folder is kept and the dot-named entries are left out.
        Run(Window, "/I /E /S=" & Src & " /D=" & Dst)
        Assert.Equal("a.txt empty/ sub/ sub/b.txt", Listing(Dst))
        Window.Close()
    End Sub

    ' Under Mono the program sees a subfolder of src as "src\/Windows", so WINDIR names it so.
    <Fact>
    Sub WindowsFolderIsLeftOut()
        Dim Src As String = Tree("Windows/w.txt", "keep/k.txt"), Dst As String = Tree()
        Environment.SetEnvironmentVariable("WINDIR", Src & "\/Windows")
        Try
            Dim Window As iXCopy.frmXcopy = OpenWindow()
            Run(Window, "/I /W /S=" & Src & " /D=" & Dst)
            Assert.Equal("keep/ keep/k.txt", Listing(Dst))
            Window.Close()
        Finally
            ' Cleared even on failure, so later tests do not inherit the setting.
            Environment.SetEnvironmentVariable("WINDIR", Nothing)
        End Try
    End Sub

    <Fact>
    Sub DestinationIsCreatedOnlyWhenAsked()
        Dim Src As String = Tree("a.txt"), Dst As String = Tree() & "\new\deeper"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        ' This run has no /C, so neither missing level of the destination is created.
        Run(Window, "/S=" & Src & " /D=" & Dst)
        Assert.False(Directory.Exists(Dst))
        Run(Window, "/C /S=" & Src & " /D=" & Dst)
        Assert.Equal("a.txt", Listing(Dst))
        Window.Close()
    End Sub

    <Fact>
    Sub LogIsOverwrittenUnlessAppended()
        Dim Src As String = Tree("a.txt"), Dst As String = Tree(), LogFile As String = Tree() & "\copy.log"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Run(Window, "/S=" & Src & " /D=" & Dst & " /L=" & LogFile)
        Run(Window, "/S=" & Src & " /D=" & Dst & " /L=" & LogFile)
        Assert.Single(File.ReadAllLines(LogFile), Function(Line) Line.StartsWith("Begin"))
        ' A "+" before the log name appends, so the third run adds a second Begin line.
        Run(Window, "/S=" & Src & " /D=" & Dst & " /L=+" & LogFile)
        Assert.Equal(2, File.ReadAllLines(LogFile).Count(Function(Line) Line.StartsWith("Begin")))
        Window.Close()
    End Sub

    <Fact>
    Sub FileThatCannotBeCopiedIsLoggedAndCounted()
        ' Dst already holds a folder named a.txt, so copying the file a.txt there fails.
        Dim Src As String = Tree("a.txt", "b.txt"), Dst As String = Tree("a.txt/"), LogFile As String = Tree() & "\copy.log"
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Answer()
        Run(Window, "/S=" & Src & " /D=" & Dst & " /L=" & LogFile)
        Assert.Equal("1", Window.lblErrors.Text)
        Assert.Contains("1 Errors were found", Shown())
        Assert.Contains("--Error Copying File to:" & Dst & "\/a.txt", File.ReadAllText(LogFile))
        ' The run goes on past the error and still copies b.txt.
        Assert.Equal("b.txt", File.ReadAllText(Dst & "\b.txt"))
        Window.Close()
    End Sub

    <Fact>
    Sub MistakesEndInTheProgramsMessage()
        Dim Src As String = Tree("a.txt"), Dst As String = Tree("file")
        ' Xcopy reaches the window through the program's default instance, so that instance must
        ' be open even though no variable keeps it.
        OpenWindow()
        Answer()
        ' Each failing call returns 0 and shows its message in a box, so an Answer comes before
        ' each call.
        Assert.Equal(0, iXCopy.modXcopy.Xcopy(Src & "\nothing", Dst))
        Assert.Contains("Source spec for " & Src & "\nothing cannot be found", Shown())
        Answer()
        Assert.Equal(0, iXCopy.modXcopy.Xcopy(Src & "\*\a.txt", Dst))
        Assert.Contains("Source Path cannot have wildcards below the last slash", Shown())
        Answer()
        Assert.Equal(0, iXCopy.modXcopy.Xcopy(Src, Dst & "\file\"))
        Assert.Contains("Destination path is not a directory", Shown())
        Answer()
        Assert.Equal(0, iXCopy.modXcopy.Xcopy(Src, Dst & "\file\sub\"))
        Assert.Contains("Cannot create destination path", Shown())
        ' No local variable holds the window, so the default instance is closed.
        iXCopy.My.MyProject.Forms.frmXcopy.Close()
    End Sub

End Class
