' Declares the designer-built controls and the form-level state fields of a Windows Forms dialog.
' The constructor builds the controls, and Dispose releases the designer's component container
' before handing off to the base form. Each control field is declared WithEvents, so event
' handlers elsewhere in the partial class can bind to it with Handles clauses. With Option Strict
' Off, late binding and implicit narrowing conversions compile here.
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmXcopy
	Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched, because every WithEvents
    ''' field stays Nothing until it does.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True when called through Dispose() and False from the finalizer, so managed
        ' components are only released on the explicit path.
        If Disposing Then
            ' components stays Nothing when no container-hosted component was created, so calling
            ' Dispose unguarded would throw.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths and disposes the form's handle and child controls.
        MyBase.Dispose(Disposing)
    End Sub

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Timer detaches handlers from the old
    ''' instance and attaches them to the new one.
    ''' </summary>
    Public WithEvents tmrPause As System.Windows.Forms.Timer
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents cboRecent As System.Windows.Forms.ComboBox
	Public WithEvents chkNewOnly As System.Windows.Forms.CheckBox
	Public WithEvents tmrDelay As System.Windows.Forms.Timer
    Public WithEvents cmdBatch As System.Windows.Forms.Button
    Public WithEvents cmdShortcut As System.Windows.Forms.Button
    Public WithEvents cmdView As System.Windows.Forms.Button
    Public WithEvents chkAppend As System.Windows.Forms.CheckBox
    Public WithEvents chkIncludeFolder As System.Windows.Forms.CheckBox
	Public WithEvents txtLogfile As System.Windows.Forms.TextBox
	Public WithEvents txtTo As System.Windows.Forms.TextBox
	Public WithEvents txtFrom As System.Windows.Forms.TextBox
    Public WithEvents cmdLogfile As System.Windows.Forms.Button
    Public WithEvents cmdBrowseTo As System.Windows.Forms.Button
    Public WithEvents cmdBrowseFrom As System.Windows.Forms.Button
    ''' <summary>
    ''' These three picture boxes are separate fields numbered 0 to 2, not an array, so code must
    ''' address each one by name.
    ''' </summary>
    Public WithEvents _imgCheck_2 As System.Windows.Forms.PictureBox
    Public WithEvents _imgCheck_1 As System.Windows.Forms.PictureBox
    Public WithEvents _imgCheck_0 As System.Windows.Forms.PictureBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents picFrame As System.Windows.Forms.Panel
    Public WithEvents _Frame1_2 As System.Windows.Forms.GroupBox
    Public WithEvents chkRstArchive As System.Windows.Forms.CheckBox
    Public WithEvents chkSubdirs As System.Windows.Forms.CheckBox
    Public WithEvents chkModified As System.Windows.Forms.CheckBox
    Public WithEvents chkNoSys As System.Windows.Forms.CheckBox
    Public WithEvents chkNoHidden As System.Windows.Forms.CheckBox
    Public WithEvents _Frame1_0 As System.Windows.Forms.GroupBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdXcopy As System.Windows.Forms.Button
    Public WithEvents cmdQuit As System.Windows.Forms.Button
    Public WithEvents lblFlsLftV As System.Windows.Forms.Label
	Friend WithEvents tmrExit As System.Windows.Forms.Timer
	Friend WithEvents imgCNC As System.Windows.Forms.PictureBox
	Friend WithEvents btnViewList As System.Windows.Forms.Button
	Friend WithEvents chkOR As System.Windows.Forms.CheckBox
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	''' <summary>
	''' AxAnimation is an ActiveX interop wrapper, so the underlying COM control must be registered
	''' on the machine for the form to load.
	''' </summary>
	Friend WithEvents Animation1 As AxMSComCtl2.AxAnimation
    Friend WithEvents btnViewLog As System.Windows.Forms.Button
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents btnXpand As System.Windows.Forms.Button
    Friend WithEvents chkExitApp As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

#Region "Form Variables"

    Private AviFile As String
    Private CmdLineMode As Boolean
    Private Batch As String
    Private BatchPath As String
    Private Checking As Boolean
    Private FormLoaded As Boolean = False
    Public ErrCnt As Integer ' when copy errors catch in procedure
    ' form dimensions when opens to restore shrunk
    Protected FormStartWd As Integer = 0
    ''' <summary>
    ''' Both dimensions start at 0, which marks them as not yet recorded.
    ''' </summary>
    Protected FormStartHt As Integer = 0
    ''' <summary>
    ''' This is the Win32 message id sent when a window's size or position is about to change,
    ''' asking for its minimum and maximum tracking sizes.
    ''' </summary>
    Private Const WM_GETMINMAXINFO As Integer = &H24

#End Region

End Class
