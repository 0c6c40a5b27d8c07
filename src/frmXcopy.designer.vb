Partial Class frmXcopy
    Inherits System.Windows.Forms.Form

    Public WithEvents lblFldrLftV As System.Windows.Forms.Label
    Public WithEvents lblFlsLft As System.Windows.Forms.Label
    Public WithEvents lblFldrLft As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents lblTime As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblStartTime As System.Windows.Forms.Label
    Public WithEvents lblEndTime As System.Windows.Forms.Label
    Public WithEvents lblElapsed As System.Windows.Forms.Label
    Public WithEvents frmTime As System.Windows.Forms.GroupBox
    Public WithEvents lblPcent As System.Windows.Forms.Label
    Public WithEvents lblFiles As System.Windows.Forms.Label
    Public WithEvents lblFolders As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lblErrors As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
End Class
