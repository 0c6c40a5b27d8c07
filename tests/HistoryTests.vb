''' <summary>
''' Checks the recent-configurations list: each run puts its command line on top once, the list is
''' capped at 25 when saved and reloaded, and choosing an entry moves it to the top and fills the
''' window. Clearing asks before it empties both the list and the stored count.
''' </summary>
Public Class HistoryTests

    <Fact>
    Sub RunsGoOnTopOnceEach()
        Dim Src As String = Tree("dst/", "Dst/", "other/")
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Window.txtFrom.Text = Src
        For Each Dst As String In {"Dst", "other", "dst"}
            Window.txtTo.Text = Src & "\" & Dst
            Window.cmdXcopy.PerformClick()
        Next
        ' "Dst" and "dst" count as one entry, and the later spelling replaces the earlier one at
        ' the top.
        Assert.Equal({"/S=" & Src & " /D=" & Src & "\dst", "/S=" & Src & " /D=" & Src & "\other"}, Window.cboRecent.Items.Cast(Of String)())
        Window.Close()
    End Sub

    <Fact>
    Sub AtMost25AreKeptAndComeBackFirstSelected()
        Dim Src As String = Tree()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        ' Inserting at 0 leaves d30 first; after reload, d30 down to d6 are kept.
        For i As Integer = 1 To 30
            Window.cboRecent.Items.Insert(0, "/S=" & Src & " /D=" & Src & "\d" & i)
        Next
        Window.Close()
        Window = iXCopy.My.MyProject.Forms.frmXcopy
        Window.Show()
        Assert.Equal(25, Window.cboRecent.Items.Count)
        Assert.Equal(0, Window.cboRecent.SelectedIndex)
        Assert.Equal("/S=" & Src & " /D=" & Src & "\d30", Window.cboRecent.Items(0).ToString())
        Assert.Equal("/S=" & Src & " /D=" & Src & "\d6", Window.cboRecent.Items(24).ToString())
        ' Index 3 is d27, which moves to the top and fills the destination box.
        Window.cboRecent.SelectedIndex = 3
        Assert.Equal("/S=" & Src & " /D=" & Src & "\d27", Window.cboRecent.Items(0).ToString())
        Assert.Equal(Src & "\d27", Window.txtTo.Text)
        Window.Close()
    End Sub

    <Fact>
    Sub ClearHistoryAsksFirst()
        Dim Window As iXCopy.frmXcopy = OpenWindow()
        Window.cboRecent.Items.Add("/S=\a /D=\b")
        Answer("No")
        Window.cmdClear.PerformClick()
        Assert.Contains("[MessageBox] Verify History Delete", Shown())
        Assert.Equal(1, Window.cboRecent.Items.Count)
        Answer("Yes")
        Window.cmdClear.PerformClick()
        Assert.Equal(0, Window.cboRecent.Items.Count)
        Assert.Equal("0", GetSetting(iXCopy.My.MyProject.Application.Info.Title, "Settings", "HistCnt"))
        Window.Close()
    End Sub

End Class
