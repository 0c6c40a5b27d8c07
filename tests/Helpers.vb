' What the tests share: the program's main window as the program creates it, the answers that the
' Windows stand-in reads for its dialogs, and what those dialogs showed.
Friend Module Helpers

    Private Declare Function open Lib "libc" (ByVal Path As String, ByVal Flags As Integer, ByVal Mode As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal OldFd As Integer, ByVal NewFd As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal Fd As Integer) As Integer

    Private ReadOnly ShownFile As String = Path.GetTempFileName()

    ' The dialogs and message boxes to come are answered with these lines, in order; one with no
    ' line left takes its first button or cancels.
    Sub Answer(ParamArray Lines() As String)
        Dim InputFile As String = Path.GetTempFileName()
        File.WriteAllText(InputFile, String.Join(vbLf, Lines) & vbLf)
        Redirect(InputFile, 0, 0)
        Redirect(ShownFile, &H241, 2) ' O_WRONLY | O_CREAT | O_TRUNC
    End Sub

    ' What the dialogs have shown since the last Answer.
    Function Shown() As String
        Return File.ReadAllText(ShownFile)
    End Function

    Private Sub Redirect(ByVal FileName As String, ByVal Flags As Integer, ByVal Fd As Integer)
        Dim Opened As Integer = open(FileName, Flags, &O644)
        dup2(Opened, Fd)
        close(Opened)
    End Sub

    ' The main window as the program's code reaches it, opened with no saved history or log file.
    Function OpenWindow() As iXCopy.frmXcopy
        iXCopy.My.MyProject.Forms.frmXcopy = Nothing
        SaveSetting(iXCopy.My.MyProject.Application.Info.Title, "Settings", "HistCnt", "0")
        SaveSetting(iXCopy.My.MyProject.Application.Info.Title, "Settings", "LogFile", "")
        Dim Window As iXCopy.frmXcopy = iXCopy.My.MyProject.Forms.frmXcopy
        Window.Show()
        Pump()
        Return Window
    End Function

    Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ' Runs Act on the first window the program opens over the main one, once it is up.
    Sub WhenShown(ByVal Act As Action(Of Form))
        Dim Check As New Timer With {.Interval = 300}
        AddHandler Check.Tick,
            Sub()
                For Each Opened As Form In Application.OpenForms
                    If Not TypeOf Opened Is iXCopy.frmXcopy Then Check.Stop() : Act(Opened) : Exit For
                Next
            End Sub
        Check.Start()
    End Sub

    ' Fills the window from a command line, as choosing it from the recent configurations does.
    Sub Choose(ByVal Window As iXCopy.frmXcopy, ByVal CmdLine As String)
        Window.cboRecent.Items.Add(CmdLine)
        Window.cboRecent.SelectedIndex = Window.cboRecent.Items.Count - 1
    End Sub

    ' Chooses the command line, ticks the boxes and starts the copy.
    Sub Run(ByVal Window As iXCopy.frmXcopy, ByVal CmdLine As String, ParamArray Ticks() As CheckBox)
        Choose(Window, CmdLine)
        For Each Box As CheckBox In Ticks
            Box.Checked = True
        Next
        Window.cmdXcopy.PerformClick()
    End Sub

    ' Starts the program as its own process with these arguments and answers to its dialogs, and
    ' waits for it to end with no exception; gives what its dialogs showed. Mono splits the arguments as a shell
    ' does, so backslashes are doubled.
    Function Launch(ByVal Args As String, ParamArray Lines() As String) As String
        Dim Info As New ProcessStartInfo("mono", """" & GetType(iXCopy.frmXcopy).Assembly.Location & """ " & Args.Replace("\", "\\")) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardError = True, .RedirectStandardOutput = True}
        Using Program As Process = Process.Start(Info)
            Program.StandardInput.Write(String.Join(vbLf, Lines) & vbLf)
            Program.StandardInput.Close()
            Dim Output As Threading.Tasks.Task(Of String) = Program.StandardOutput.ReadToEndAsync()
            Dim Messages As String = Program.StandardError.ReadToEnd()
            Assert.True(Program.WaitForExit(60000))
            Assert.Equal(0, Program.ExitCode)
            Assert.DoesNotContain("Exception", Output.Result & Messages)
            Return Messages
        End Using
    End Function

    ' A new folder tree: each name is a file with its own name as content, or a folder when it
    ' ends in "/".
    Function Tree(ParamArray Names() As String) As String
        Dim Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Root)
        For Each Name As String In Names
            If Name.EndsWith("/") Then
                Directory.CreateDirectory(Path.Combine(Root, Name))
            Else
                Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Root, Name)))
                File.WriteAllText(Path.Combine(Root, Name), Name)
            End If
        Next
        Return Root.Replace("/", "\")
    End Function

    ' The files and folders under a tree, as "/"-separated relative names, folders ending in "/".
    Function Listing(ByVal Root As String) As String
        Dim Names As New List(Of String)
        For Each Name As String In Directory.GetFileSystemEntries(Root, "*", SearchOption.AllDirectories)
            Dim Relative As String = Name.Replace("\", "/").Substring(Root.Length + 1).TrimStart("/"c)
            Names.Add(If(Directory.Exists(Name), Relative & "/", Relative))
        Next
        Names.Sort(StringComparer.Ordinal)
        Return String.Join(" ", Names)
    End Function

End Module
