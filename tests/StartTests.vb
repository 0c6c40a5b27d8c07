''' <summary>
''' Starts the program through its own entry point under a Hungarian culture and inspects the window
''' from a timer while it runs.
''' </summary>
Public Class StartTests

    ' It starts under a culture whose short date has more separators too, as "2026. 12. 15.".
    <Fact>
    Sub StartShowsTheMainWindowWithTheNote()
        Dim Shown As Boolean, NoteShown As Boolean, Note As String = Nothing, AviWritten As Boolean
        Dim AviFile As String = Path.Combine(Path.GetDirectoryName(GetType(iXCopy.frmXcopy).Assembly.Location), "FILECOPY.avi")
        ' The entry point blocks until the window closes, so the checks run from this timer inside
        ' the program's message loop.
        Dim Check As New Timer With {.Interval = 500}
        AddHandler Check.Tick,
            Sub()
                Check.Stop()
                Dim Window As iXCopy.frmXcopy = iXCopy.My.MyProject.Forms.frmXcopy
                Shown = Window.Visible
                NoteShown = Window.txtNote.Visible
                Note = Window.txtNote.Text
                ' The animation file exists while the program runs, and it is gone again after the
                ' program exits.
                AviWritten = File.Exists(AviFile)
                Window.Close()
            End Sub
        Check.Start()
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("hu-HU")
        Try
            GetType(iXCopy.frmXcopy).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
        Assert.True(Shown)
        Assert.True(NoteShown)
        Assert.Contains("Start XCopy", Note)
        Assert.True(AviWritten)
        Assert.False(File.Exists(AviFile))
    End Sub

End Class
