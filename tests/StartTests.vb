Public Class StartTests

    <Fact>
    Sub StartShowsTheMainWindowWithTheNote()
        Dim Shown As Boolean, NoteShown As Boolean, Note As String = Nothing
        Dim Check As New Timer With {.Interval = 500}
        AddHandler Check.Tick,
            Sub()
                Check.Stop()
                Dim Window As iXCopy.frmXcopy = iXCopy.My.MyProject.Forms.frmXcopy
                Shown = Window.Visible
                NoteShown = Window.txtNote.Visible
                Note = Window.txtNote.Text
                Window.Close()
            End Sub
        Check.Start()
        GetType(iXCopy.frmXcopy).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Assert.True(Shown)
        Assert.True(NoteShown)
        Assert.Contains("Start XCopy", Note)
    End Sub

End Class
