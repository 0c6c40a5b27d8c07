' Shows the shared list of copied files in a text box, numbered in sorted order, with the count in
' the title, and disposes the form once it is closed.
Option Strict On
Option Explicit On
Public Class frmViewCopiedFiles

    Private Sub frmViewCopiedFiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmXcopy.Icon
        Dim Files() As String
        Dim i As Integer
        With modXcopy.RecentFiles
            Me.Text = "Files Copied (" & .Count.ToString & ")"
            ' Sorting happens before ToArray, so the numbers follow the sorted order.
            .Sort()
            Files = .ToArray
        End With
        For i = 0 To UBound(Files)
            ' Spaces in the format string are literal, so index 0 becomes "000001  " followed by
            ' the path. An empty list gives UBound -1, so the loop is skipped.
            Files(i) = (i + 1).ToString("000000  ") & Files(i)
        Next
        With txtList
            .Text = Join(Files, vbCrLf)
            ' Puts the caret at the start with no text selected.
            .SelectionStart = 0
            .SelectionLength = 0
        End With
    End Sub

    Private Sub frmViewCopiedFiles_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.Dispose()
    End Sub
End Class
