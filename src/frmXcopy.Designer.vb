Partial Class frmXcopy
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmXcopy))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cboRecent = New System.Windows.Forms.ComboBox
        Me.chkNewOnly = New System.Windows.Forms.CheckBox
        Me.cmdBatch = New System.Windows.Forms.Button
        Me.cmdShortcut = New System.Windows.Forms.Button
        Me.cmdView = New System.Windows.Forms.Button
        Me.chkAppend = New System.Windows.Forms.CheckBox
        Me.chkIncludeFolder = New System.Windows.Forms.CheckBox
        Me.txtLogfile = New System.Windows.Forms.TextBox
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.cmdLogfile = New System.Windows.Forms.Button
        Me.cmdBrowseTo = New System.Windows.Forms.Button
        Me.cmdBrowseFrom = New System.Windows.Forms.Button
        Me.chkRstArchive = New System.Windows.Forms.CheckBox
        Me.chkSubdirs = New System.Windows.Forms.CheckBox
        Me.chkModified = New System.Windows.Forms.CheckBox
        Me.chkNoSys = New System.Windows.Forms.CheckBox
        Me.chkNoHidden = New System.Windows.Forms.CheckBox
        Me.cmdXcopy = New System.Windows.Forms.Button
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.chkPreExisting = New System.Windows.Forms.CheckBox
        Me.btnViewList = New System.Windows.Forms.Button
        Me.chkOR = New System.Windows.Forms.CheckBox
        Me.btnViewLog = New System.Windows.Forms.Button
        Me.chkNoWin = New System.Windows.Forms.CheckBox
        Me.lblEstimatedV = New System.Windows.Forms.Label
        Me.lblEstimated = New System.Windows.Forms.Label
        Me.lblMBytesV = New System.Windows.Forms.Label
        Me.lblMBytes = New System.Windows.Forms.Label
        Me.lblFlsLftV = New System.Windows.Forms.Label
        Me.lblFldrLftV = New System.Windows.Forms.Label
        Me.lblFlsLft = New System.Windows.Forms.Label
        Me.lblFldrLft = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.lblEndTime = New System.Windows.Forms.Label
        Me.lblElapsed = New System.Windows.Forms.Label
        Me.chkCopyFldrs = New System.Windows.Forms.CheckBox
        Me.chkNoEmptyFldrs = New System.Windows.Forms.CheckBox
        Me.chkCreateDest = New System.Windows.Forms.CheckBox
        Me.chkNoPgm = New System.Windows.Forms.CheckBox
        Me.lblFileSizeV = New System.Windows.Forms.Label
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.btnXpand = New System.Windows.Forms.Button
        Me.chkExitApp = New System.Windows.Forms.CheckBox
        Me.tmrPause = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDelay = New System.Windows.Forms.Timer(Me.components)
        Me._Frame1_2 = New System.Windows.Forms.GroupBox
        Me.picFrame = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me._Frame1_0 = New System.Windows.Forms.GroupBox
        Me.frmTime = New System.Windows.Forms.GroupBox
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.lblPcent = New System.Windows.Forms.Label
        Me.lblFiles = New System.Windows.Forms.Label
        Me.lblFolders = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblErrors = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.tmrExit = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblSizeToCopy = New System.Windows.Forms.Label
        Me.Animation1 = New AxMSComCtl2.AxAnimation
        Me.imgCNC = New System.Windows.Forms.PictureBox
        Me._imgCheck_2 = New System.Windows.Forms.PictureBox
        Me._imgCheck_1 = New System.Windows.Forms.PictureBox
        Me._imgCheck_0 = New System.Windows.Forms.PictureBox
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me._Frame1_2.SuspendLayout()
        Me.picFrame.SuspendLayout()
        Me._Frame1_0.SuspendLayout()
        Me.frmTime.SuspendLayout()
        CType(Me.Animation1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgCNC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgCheck_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgCheck_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me._imgCheck_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(16, 593)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(77, 21)
        Me.cmdClear.TabIndex = 46
        Me.cmdClear.Text = "Clear History"
        Me.ToolTip1.SetToolTip(Me.cmdClear, "Clear history of recent configurations")
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cboRecent
        '
        Me.cboRecent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRecent.BackColor = System.Drawing.SystemColors.Window
        Me.cboRecent.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRecent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRecent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRecent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRecent.Location = New System.Drawing.Point(100, 592)
        Me.cboRecent.Name = "cboRecent"
        Me.cboRecent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRecent.Size = New System.Drawing.Size(282, 21)
        Me.cboRecent.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.cboRecent, "Recent configurations. Select from dropdown list to activate selection")
        '
        'chkNewOnly
        '
        Me.chkNewOnly.BackColor = System.Drawing.SystemColors.Control
        Me.chkNewOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNewOnly.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNewOnly.ForeColor = System.Drawing.Color.Blue
        Me.chkNewOnly.Location = New System.Drawing.Point(8, 34)
        Me.chkNewOnly.Name = "chkNewOnly"
        Me.chkNewOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNewOnly.Size = New System.Drawing.Size(161, 17)
        Me.chkNewOnly.TabIndex = 17
        Me.chkNewOnly.Text = "Copy &New or Newer Files"
        Me.ToolTip1.SetToolTip(Me.chkNewOnly, "/N Include files that do not exist  in the destination path or are newer, instead" & _
                " of all Files")
        Me.chkNewOnly.UseVisualStyleBackColor = False
        '
        'cmdBatch
        '
        Me.cmdBatch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBatch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBatch.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBatch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBatch.Location = New System.Drawing.Point(64, 495)
        Me.cmdBatch.Name = "cmdBatch"
        Me.cmdBatch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBatch.Size = New System.Drawing.Size(161, 25)
        Me.cmdBatch.TabIndex = 24
        Me.cmdBatch.Text = "Add Sequence to a BATCH File"
        Me.ToolTip1.SetToolTip(Me.cmdBatch, "Add the selected xcopy options to a batch file")
        Me.cmdBatch.UseVisualStyleBackColor = False
        '
        'cmdShortcut
        '
        Me.cmdShortcut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShortcut.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShortcut.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShortcut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShortcut.Location = New System.Drawing.Point(64, 467)
        Me.cmdShortcut.Name = "cmdShortcut"
        Me.cmdShortcut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShortcut.Size = New System.Drawing.Size(161, 25)
        Me.cmdShortcut.TabIndex = 23
        Me.cmdShortcut.Text = "Create Shortcut on Desktop"
        Me.ToolTip1.SetToolTip(Me.cmdShortcut, "Create a shortcut on the desktop for the selected operation")
        Me.cmdShortcut.UseVisualStyleBackColor = False
        '
        'cmdView
        '
        Me.cmdView.BackColor = System.Drawing.SystemColors.Control
        Me.cmdView.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdView.Location = New System.Drawing.Point(64, 439)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdView.Size = New System.Drawing.Size(161, 25)
        Me.cmdView.TabIndex = 22
        Me.cmdView.Text = "View Command Line Format"
        Me.ToolTip1.SetToolTip(Me.cmdView, "View shortcut command line template for this setup")
        Me.cmdView.UseVisualStyleBackColor = False
        '
        'chkAppend
        '
        Me.chkAppend.BackColor = System.Drawing.SystemColors.Control
        Me.chkAppend.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAppend.Enabled = False
        Me.chkAppend.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAppend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAppend.Location = New System.Drawing.Point(52, 108)
        Me.chkAppend.Name = "chkAppend"
        Me.chkAppend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAppend.Size = New System.Drawing.Size(217, 17)
        Me.chkAppend.TabIndex = 44
        Me.chkAppend.Text = "Append new Log Entries to Log file"
        Me.ToolTip1.SetToolTip(Me.chkAppend, "/L=+ Append Log entries to Log File instead of over-writing it")
        Me.chkAppend.UseVisualStyleBackColor = False
        '
        'chkIncludeFolder
        '
        Me.chkIncludeFolder.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncludeFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeFolder.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeFolder.Location = New System.Drawing.Point(52, 23)
        Me.chkIncludeFolder.Name = "chkIncludeFolder"
        Me.chkIncludeFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeFolder.Size = New System.Drawing.Size(277, 17)
        Me.chkIncludeFolder.TabIndex = 5
        Me.chkIncludeFolder.Text = "Include selected path folder in copy"
        Me.ToolTip1.SetToolTip(Me.chkIncludeFolder, "Checked will include the source folder itself, otherwise just its contents are co" & _
                "pied")
        Me.chkIncludeFolder.UseVisualStyleBackColor = False
        '
        'txtLogfile
        '
        Me.txtLogfile.AcceptsReturn = True
        Me.txtLogfile.BackColor = System.Drawing.SystemColors.Window
        Me.txtLogfile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLogfile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogfile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLogfile.Location = New System.Drawing.Point(52, 84)
        Me.txtLogfile.MaxLength = 0
        Me.txtLogfile.Name = "txtLogfile"
        Me.txtLogfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLogfile.Size = New System.Drawing.Size(277, 21)
        Me.txtLogfile.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.txtLogfile, "/L= Location to store  log file. Blank or enbraced=ignore")
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(52, 42)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(277, 21)
        Me.txtTo.TabIndex = 7
        Me.txtTo.Text = "(Folder path to copy into)"
        Me.ToolTip1.SetToolTip(Me.txtTo, "/D= Folder path to store the copied data")
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(52, 0)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(277, 21)
        Me.txtFrom.TabIndex = 3
        Me.txtFrom.Text = "(Folder path to copy out of)"
        Me.ToolTip1.SetToolTip(Me.txtFrom, "/S= Source path (with mask) for files/folders to copy")
        '
        'cmdLogfile
        '
        Me.cmdLogfile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogfile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLogfile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogfile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLogfile.Location = New System.Drawing.Point(332, 84)
        Me.cmdLogfile.Name = "cmdLogfile"
        Me.cmdLogfile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLogfile.Size = New System.Drawing.Size(28, 20)
        Me.cmdLogfile.TabIndex = 14
        Me.cmdLogfile.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdLogfile, "Browse for Error Log file path")
        Me.cmdLogfile.UseVisualStyleBackColor = False
        '
        'cmdBrowseTo
        '
        Me.cmdBrowseTo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseTo.Location = New System.Drawing.Point(332, 42)
        Me.cmdBrowseTo.Name = "cmdBrowseTo"
        Me.cmdBrowseTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseTo.Size = New System.Drawing.Size(28, 20)
        Me.cmdBrowseTo.TabIndex = 8
        Me.cmdBrowseTo.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdBrowseTo, "Browse for DESTINATION path")
        Me.cmdBrowseTo.UseVisualStyleBackColor = False
        '
        'cmdBrowseFrom
        '
        Me.cmdBrowseFrom.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseFrom.Location = New System.Drawing.Point(332, 0)
        Me.cmdBrowseFrom.Name = "cmdBrowseFrom"
        Me.cmdBrowseFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseFrom.Size = New System.Drawing.Size(28, 20)
        Me.cmdBrowseFrom.TabIndex = 4
        Me.cmdBrowseFrom.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdBrowseFrom, "Browse for SOURCE path")
        Me.cmdBrowseFrom.UseVisualStyleBackColor = False
        '
        'chkRstArchive
        '
        Me.chkRstArchive.BackColor = System.Drawing.SystemColors.Control
        Me.chkRstArchive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRstArchive.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRstArchive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRstArchive.Location = New System.Drawing.Point(8, 85)
        Me.chkRstArchive.Name = "chkRstArchive"
        Me.chkRstArchive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRstArchive.Size = New System.Drawing.Size(133, 17)
        Me.chkRstArchive.TabIndex = 20
        Me.chkRstArchive.Text = "&Reset Archive Flags"
        Me.ToolTip1.SetToolTip(Me.chkRstArchive, "/R Reset archive bits on source files")
        Me.chkRstArchive.UseVisualStyleBackColor = False
        '
        'chkSubdirs
        '
        Me.chkSubdirs.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubdirs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSubdirs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubdirs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubdirs.Location = New System.Drawing.Point(8, 68)
        Me.chkSubdirs.Name = "chkSubdirs"
        Me.chkSubdirs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSubdirs.Size = New System.Drawing.Size(133, 17)
        Me.chkSubdirs.TabIndex = 19
        Me.chkSubdirs.Text = "&Include Subfolders"
        Me.ToolTip1.SetToolTip(Me.chkSubdirs, "/I Include subfolders from source path")
        Me.chkSubdirs.UseVisualStyleBackColor = False
        '
        'chkModified
        '
        Me.chkModified.BackColor = System.Drawing.SystemColors.Control
        Me.chkModified.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkModified.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkModified.ForeColor = System.Drawing.Color.Blue
        Me.chkModified.Location = New System.Drawing.Point(8, 17)
        Me.chkModified.Name = "chkModified"
        Me.chkModified.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkModified.Size = New System.Drawing.Size(161, 17)
        Me.chkModified.TabIndex = 16
        Me.chkModified.Text = "Copy &Modified Files"
        Me.ToolTip1.SetToolTip(Me.chkModified, "/M Copy modified files instead of all Files")
        Me.chkModified.UseVisualStyleBackColor = False
        '
        'chkNoSys
        '
        Me.chkNoSys.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoSys.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoSys.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoSys.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoSys.Location = New System.Drawing.Point(8, 119)
        Me.chkNoSys.Name = "chkNoSys"
        Me.chkNoSys.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoSys.Size = New System.Drawing.Size(161, 17)
        Me.chkNoSys.TabIndex = 22
        Me.chkNoSys.Text = "Do not include S&ystem items"
        Me.ToolTip1.SetToolTip(Me.chkNoSys, "/Y Do not include System files or folders")
        Me.chkNoSys.UseVisualStyleBackColor = False
        '
        'chkNoHidden
        '
        Me.chkNoHidden.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoHidden.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoHidden.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoHidden.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoHidden.Location = New System.Drawing.Point(8, 102)
        Me.chkNoHidden.Name = "chkNoHidden"
        Me.chkNoHidden.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoHidden.Size = New System.Drawing.Size(157, 17)
        Me.chkNoHidden.TabIndex = 21
        Me.chkNoHidden.Text = "Do not include Hidd&en items"
        Me.ToolTip1.SetToolTip(Me.chkNoHidden, "/E Do not include Hidden files or folders")
        Me.chkNoHidden.UseVisualStyleBackColor = False
        '
        'cmdXcopy
        '
        Me.cmdXcopy.BackColor = System.Drawing.SystemColors.Control
        Me.cmdXcopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdXcopy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdXcopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdXcopy.Location = New System.Drawing.Point(220, 467)
        Me.cmdXcopy.Name = "cmdXcopy"
        Me.cmdXcopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdXcopy.Size = New System.Drawing.Size(77, 25)
        Me.cmdXcopy.TabIndex = 25
        Me.cmdXcopy.Text = "Start XCopy"
        Me.ToolTip1.SetToolTip(Me.cmdXcopy, "Begin Xcopy process")
        Me.cmdXcopy.UseVisualStyleBackColor = False
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdQuit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(300, 467)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(77, 25)
        Me.cmdQuit.TabIndex = 26
        Me.cmdQuit.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.cmdQuit, "Exit program")
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'chkPreExisting
        '
        Me.chkPreExisting.BackColor = System.Drawing.SystemColors.Control
        Me.chkPreExisting.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPreExisting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPreExisting.ForeColor = System.Drawing.Color.Blue
        Me.chkPreExisting.Location = New System.Drawing.Point(8, 51)
        Me.chkPreExisting.Name = "chkPreExisting"
        Me.chkPreExisting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPreExisting.Size = New System.Drawing.Size(161, 17)
        Me.chkPreExisting.TabIndex = 18
        Me.chkPreExisting.Text = "Copy &Pre-existing files"
        Me.ToolTip1.SetToolTip(Me.chkPreExisting, "/P Include pre-existing destination files in copy instead of all Files")
        Me.chkPreExisting.UseVisualStyleBackColor = False
        '
        'btnViewList
        '
        Me.btnViewList.Location = New System.Drawing.Point(244, 439)
        Me.btnViewList.Name = "btnViewList"
        Me.btnViewList.Size = New System.Drawing.Size(133, 24)
        Me.btnViewList.TabIndex = 50
        Me.btnViewList.Text = "View Backed Up Files"
        Me.ToolTip1.SetToolTip(Me.btnViewList, "View list of files that have been copied")
        Me.btnViewList.UseVisualStyleBackColor = True
        '
        'chkOR
        '
        Me.chkOR.AutoSize = True
        Me.chkOR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOR.ForeColor = System.Drawing.Color.Red
        Me.chkOR.Location = New System.Drawing.Point(129, 17)
        Me.chkOR.Name = "chkOR"
        Me.chkOR.Size = New System.Drawing.Size(42, 17)
        Me.chkOR.TabIndex = 23
        Me.chkOR.Text = "OR"
        Me.ToolTip1.SetToolTip(Me.chkOR, "/O Normally assume AND processing on multiple selections (Modified, New, Pre-exi" & _
                "sting), unless checked; then assume OR")
        Me.chkOR.UseVisualStyleBackColor = True
        '
        'btnViewLog
        '
        Me.btnViewLog.Location = New System.Drawing.Point(250, 108)
        Me.btnViewLog.Name = "btnViewLog"
        Me.btnViewLog.Size = New System.Drawing.Size(79, 23)
        Me.btnViewLog.TabIndex = 48
        Me.btnViewLog.Text = "View Log"
        Me.ToolTip1.SetToolTip(Me.btnViewLog, "View Log File")
        Me.btnViewLog.UseVisualStyleBackColor = True
        '
        'chkNoWin
        '
        Me.chkNoWin.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoWin.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoWin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoWin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoWin.Location = New System.Drawing.Point(8, 136)
        Me.chkNoWin.Name = "chkNoWin"
        Me.chkNoWin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoWin.Size = New System.Drawing.Size(161, 17)
        Me.chkNoWin.TabIndex = 24
        Me.chkNoWin.Text = "Exclude &Windows Folders"
        Me.ToolTip1.SetToolTip(Me.chkNoWin, "/W Do not include Windows folder or its subfolders")
        Me.chkNoWin.UseVisualStyleBackColor = False
        '
        'lblEstimatedV
        '
        Me.lblEstimatedV.BackColor = System.Drawing.SystemColors.Info
        Me.lblEstimatedV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEstimatedV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEstimatedV.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstimatedV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEstimatedV.Location = New System.Drawing.Point(89, 74)
        Me.lblEstimatedV.Name = "lblEstimatedV"
        Me.lblEstimatedV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEstimatedV.Size = New System.Drawing.Size(85, 17)
        Me.lblEstimatedV.TabIndex = 56
        Me.lblEstimatedV.Text = "00:00:00"
        Me.lblEstimatedV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblEstimatedV, "Estimated end time, based upon current speed of copying")
        '
        'lblEstimated
        '
        Me.lblEstimated.AutoSize = True
        Me.lblEstimated.BackColor = System.Drawing.Color.Transparent
        Me.lblEstimated.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEstimated.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstimated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEstimated.Location = New System.Drawing.Point(4, 74)
        Me.lblEstimated.Name = "lblEstimated"
        Me.lblEstimated.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEstimated.Size = New System.Drawing.Size(79, 13)
        Me.lblEstimated.TabIndex = 55
        Me.lblEstimated.Text = "Estimated End:"
        Me.ToolTip1.SetToolTip(Me.lblEstimated, "Estimated end time, based upon current speed of copying")
        '
        'lblMBytesV
        '
        Me.lblMBytesV.BackColor = System.Drawing.SystemColors.Info
        Me.lblMBytesV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMBytesV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMBytesV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMBytesV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMBytesV.Location = New System.Drawing.Point(89, 131)
        Me.lblMBytesV.Name = "lblMBytesV"
        Me.lblMBytesV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMBytesV.Size = New System.Drawing.Size(85, 17)
        Me.lblMBytesV.TabIndex = 54
        Me.lblMBytesV.Text = "MBytes Left"
        Me.lblMBytesV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblMBytesV, "Amount of file space left to copy")
        '
        'lblMBytes
        '
        Me.lblMBytes.AutoSize = True
        Me.lblMBytes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMBytes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMBytes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMBytes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMBytes.Location = New System.Drawing.Point(4, 133)
        Me.lblMBytes.Name = "lblMBytes"
        Me.lblMBytes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMBytes.Size = New System.Drawing.Size(69, 14)
        Me.lblMBytes.TabIndex = 53
        Me.lblMBytes.Text = "Amount Left:"
        Me.ToolTip1.SetToolTip(Me.lblMBytes, "Amount of file space left to copy")
        '
        'lblFlsLftV
        '
        Me.lblFlsLftV.BackColor = System.Drawing.SystemColors.Info
        Me.lblFlsLftV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlsLftV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFlsLftV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlsLftV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFlsLftV.Location = New System.Drawing.Point(89, 112)
        Me.lblFlsLftV.Name = "lblFlsLftV"
        Me.lblFlsLftV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlsLftV.Size = New System.Drawing.Size(85, 17)
        Me.lblFlsLftV.TabIndex = 52
        Me.lblFlsLftV.Text = "Files Left"
        Me.lblFlsLftV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblFlsLftV, "Number of files left to copy")
        '
        'lblFldrLftV
        '
        Me.lblFldrLftV.BackColor = System.Drawing.SystemColors.Info
        Me.lblFldrLftV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFldrLftV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFldrLftV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFldrLftV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFldrLftV.Location = New System.Drawing.Point(89, 93)
        Me.lblFldrLftV.Name = "lblFldrLftV"
        Me.lblFldrLftV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFldrLftV.Size = New System.Drawing.Size(85, 17)
        Me.lblFldrLftV.TabIndex = 51
        Me.lblFldrLftV.Text = "Folders Left"
        Me.lblFldrLftV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblFldrLftV, "Number of folders left to process")
        '
        'lblFlsLft
        '
        Me.lblFlsLft.AutoSize = True
        Me.lblFlsLft.BackColor = System.Drawing.SystemColors.Control
        Me.lblFlsLft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFlsLft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlsLft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFlsLft.Location = New System.Drawing.Point(4, 113)
        Me.lblFlsLft.Name = "lblFlsLft"
        Me.lblFlsLft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlsLft.Size = New System.Drawing.Size(54, 14)
        Me.lblFlsLft.TabIndex = 50
        Me.lblFlsLft.Text = "Files Left:"
        Me.ToolTip1.SetToolTip(Me.lblFlsLft, "Number of files left to copy")
        '
        'lblFldrLft
        '
        Me.lblFldrLft.AutoSize = True
        Me.lblFldrLft.BackColor = System.Drawing.SystemColors.Control
        Me.lblFldrLft.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFldrLft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFldrLft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFldrLft.Location = New System.Drawing.Point(4, 93)
        Me.lblFldrLft.Name = "lblFldrLft"
        Me.lblFldrLft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFldrLft.Size = New System.Drawing.Size(68, 14)
        Me.lblFldrLft.TabIndex = 49
        Me.lblFldrLft.Text = "Folders Left:"
        Me.ToolTip1.SetToolTip(Me.lblFldrLft, "Number of folders left to process")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Start Time:"
        Me.ToolTip1.SetToolTip(Me.Label4, "Time the iXCopy process started")
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.BackColor = System.Drawing.Color.Transparent
        Me.lblTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTime.Location = New System.Drawing.Point(4, 36)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTime.Size = New System.Drawing.Size(54, 13)
        Me.lblTime.TabIndex = 37
        Me.lblTime.Text = "End Time:"
        Me.ToolTip1.SetToolTip(Me.lblTime, "Time iXCopy process ended, or the current time")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(4, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Elapsed Time:"
        Me.ToolTip1.SetToolTip(Me.Label6, "Amount of time that has elapsed since the iXCopy process was started")
        '
        'lblStartTime
        '
        Me.lblStartTime.BackColor = System.Drawing.SystemColors.Info
        Me.lblStartTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartTime.Location = New System.Drawing.Point(89, 17)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartTime.Size = New System.Drawing.Size(85, 17)
        Me.lblStartTime.TabIndex = 35
        Me.lblStartTime.Text = "00:00:00"
        Me.lblStartTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblStartTime, "Time the iXCopy process started")
        '
        'lblEndTime
        '
        Me.lblEndTime.BackColor = System.Drawing.SystemColors.Info
        Me.lblEndTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEndTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndTime.Location = New System.Drawing.Point(89, 36)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndTime.Size = New System.Drawing.Size(85, 17)
        Me.lblEndTime.TabIndex = 34
        Me.lblEndTime.Text = "00:00:00"
        Me.lblEndTime.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblEndTime, "Time iXCopy process ended, or the current time")
        '
        'lblElapsed
        '
        Me.lblElapsed.BackColor = System.Drawing.SystemColors.Info
        Me.lblElapsed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblElapsed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblElapsed.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElapsed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblElapsed.Location = New System.Drawing.Point(89, 55)
        Me.lblElapsed.Name = "lblElapsed"
        Me.lblElapsed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblElapsed.Size = New System.Drawing.Size(85, 17)
        Me.lblElapsed.TabIndex = 33
        Me.lblElapsed.Text = "00:00:00"
        Me.lblElapsed.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblElapsed, "Amount of time that has elapsed since the iXCopy process was started")
        '
        'chkCopyFldrs
        '
        Me.chkCopyFldrs.BackColor = System.Drawing.SystemColors.Control
        Me.chkCopyFldrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopyFldrs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopyFldrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopyFldrs.Location = New System.Drawing.Point(8, 187)
        Me.chkCopyFldrs.Name = "chkCopyFldrs"
        Me.chkCopyFldrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopyFldrs.Size = New System.Drawing.Size(161, 17)
        Me.chkCopyFldrs.TabIndex = 25
        Me.chkCopyFldrs.Text = "Copy &Folders Only"
        Me.ToolTip1.SetToolTip(Me.chkCopyFldrs, "/F Copy only folders (do not include files)")
        Me.chkCopyFldrs.UseVisualStyleBackColor = False
        '
        'chkNoEmptyFldrs
        '
        Me.chkNoEmptyFldrs.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoEmptyFldrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoEmptyFldrs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoEmptyFldrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoEmptyFldrs.Location = New System.Drawing.Point(8, 170)
        Me.chkNoEmptyFldrs.Name = "chkNoEmptyFldrs"
        Me.chkNoEmptyFldrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoEmptyFldrs.Size = New System.Drawing.Size(161, 17)
        Me.chkNoEmptyFldrs.TabIndex = 26
        Me.chkNoEmptyFldrs.Text = "Exclude Emp&ty Folders"
        Me.ToolTip1.SetToolTip(Me.chkNoEmptyFldrs, "/T Do not include empty folders (contains no files or subfolders)")
        Me.chkNoEmptyFldrs.UseVisualStyleBackColor = False
        '
        'chkCreateDest
        '
        Me.chkCreateDest.BackColor = System.Drawing.SystemColors.Control
        Me.chkCreateDest.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCreateDest.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateDest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCreateDest.Location = New System.Drawing.Point(52, 65)
        Me.chkCreateDest.Name = "chkCreateDest"
        Me.chkCreateDest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCreateDest.Size = New System.Drawing.Size(279, 17)
        Me.chkCreateDest.TabIndex = 49
        Me.chkCreateDest.Text = "&Create Destination path if it does not exist"
        Me.ToolTip1.SetToolTip(Me.chkCreateDest, "/C Checked will force creation of the destination path if it does not already exi" & _
                "st")
        Me.chkCreateDest.UseVisualStyleBackColor = False
        '
        'chkNoPgm
        '
        Me.chkNoPgm.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoPgm.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoPgm.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoPgm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoPgm.Location = New System.Drawing.Point(8, 153)
        Me.chkNoPgm.Name = "chkNoPgm"
        Me.chkNoPgm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoPgm.Size = New System.Drawing.Size(161, 17)
        Me.chkNoPgm.TabIndex = 27
        Me.chkNoPgm.Text = "Exclude Pro&gram Files"
        Me.ToolTip1.SetToolTip(Me.chkNoPgm, "/G Do not include Program Files folder or its subfolders")
        Me.chkNoPgm.UseVisualStyleBackColor = False
        '
        'lblFileSizeV
        '
        Me.lblFileSizeV.BackColor = System.Drawing.SystemColors.Info
        Me.lblFileSizeV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileSizeV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileSizeV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSizeV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileSizeV.Location = New System.Drawing.Point(89, 153)
        Me.lblFileSizeV.Name = "lblFileSizeV"
        Me.lblFileSizeV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileSizeV.Size = New System.Drawing.Size(85, 17)
        Me.lblFileSizeV.TabIndex = 58
        Me.lblFileSizeV.Text = "MByte Size"
        Me.lblFileSizeV.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.lblFileSizeV, "Size of current file being copied")
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblFileSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileSize.Location = New System.Drawing.Point(3, 154)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileSize.Size = New System.Drawing.Size(89, 14)
        Me.lblFileSize.TabIndex = 57
        Me.lblFileSize.Text = "Current File Size:"
        Me.ToolTip1.SetToolTip(Me.lblFileSize, "Size of current file being copied")
        '
        'btnXpand
        '
        Me.btnXpand.Font = New System.Drawing.Font("Marlett", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnXpand.Location = New System.Drawing.Point(380, 251)
        Me.btnXpand.Name = "btnXpand"
        Me.btnXpand.Size = New System.Drawing.Size(15, 24)
        Me.btnXpand.TabIndex = 58
        Me.btnXpand.Text = "4"
        Me.ToolTip1.SetToolTip(Me.btnXpand, "Expand width of form to the right edge of the screen")
        Me.btnXpand.UseVisualStyleBackColor = True
        '
        'chkExitApp
        '
        Me.chkExitApp.AutoSize = True
        Me.chkExitApp.Location = New System.Drawing.Point(7, 184)
        Me.chkExitApp.Name = "chkExitApp"
        Me.chkExitApp.Size = New System.Drawing.Size(176, 17)
        Me.chkExitApp.TabIndex = 59
        Me.chkExitApp.Text = "Exit application after an iXCopy"
        Me.ToolTip1.SetToolTip(Me.chkExitApp, "/X Exit the iXCopy application after running an iXCopy process")
        Me.chkExitApp.UseVisualStyleBackColor = True
        '
        'tmrPause
        '
        Me.tmrPause.Interval = 5000
        '
        'tmrDelay
        '
        Me.tmrDelay.Interval = 1000
        '
        '_Frame1_2
        '
        Me._Frame1_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_2.Controls.Add(Me.picFrame)
        Me._Frame1_2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame1_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame1_2.Location = New System.Drawing.Point(12, 64)
        Me._Frame1_2.Name = "_Frame1_2"
        Me._Frame1_2.Padding = New System.Windows.Forms.Padding(0)
        Me._Frame1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_2.Size = New System.Drawing.Size(369, 157)
        Me._Frame1_2.TabIndex = 0
        Me._Frame1_2.TabStop = False
        Me._Frame1_2.Text = "Filepath Parameters"
        '
        'picFrame
        '
        Me.picFrame.BackColor = System.Drawing.SystemColors.Control
        Me.picFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picFrame.Controls.Add(Me.chkCreateDest)
        Me.picFrame.Controls.Add(Me.btnViewLog)
        Me.picFrame.Controls.Add(Me.chkAppend)
        Me.picFrame.Controls.Add(Me.chkIncludeFolder)
        Me.picFrame.Controls.Add(Me.txtLogfile)
        Me.picFrame.Controls.Add(Me.txtTo)
        Me.picFrame.Controls.Add(Me.txtFrom)
        Me.picFrame.Controls.Add(Me.cmdLogfile)
        Me.picFrame.Controls.Add(Me.cmdBrowseTo)
        Me.picFrame.Controls.Add(Me.cmdBrowseFrom)
        Me.picFrame.Controls.Add(Me._imgCheck_2)
        Me.picFrame.Controls.Add(Me._imgCheck_1)
        Me.picFrame.Controls.Add(Me._imgCheck_0)
        Me.picFrame.Controls.Add(Me.Label7)
        Me.picFrame.Controls.Add(Me.Label2)
        Me.picFrame.Controls.Add(Me.Label1)
        Me.picFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.picFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picFrame.Location = New System.Drawing.Point(4, 16)
        Me.picFrame.Name = "picFrame"
        Me.picFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picFrame.Size = New System.Drawing.Size(361, 138)
        Me.picFrame.TabIndex = 1
        Me.picFrame.TabStop = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(20, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(28, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "&Log:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(20, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "&To:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(20, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "&From:"
        '
        '_Frame1_0
        '
        Me._Frame1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame1_0.Controls.Add(Me.chkNoPgm)
        Me._Frame1_0.Controls.Add(Me.chkNoEmptyFldrs)
        Me._Frame1_0.Controls.Add(Me.chkCopyFldrs)
        Me._Frame1_0.Controls.Add(Me.chkNoWin)
        Me._Frame1_0.Controls.Add(Me.chkOR)
        Me._Frame1_0.Controls.Add(Me.chkPreExisting)
        Me._Frame1_0.Controls.Add(Me.chkNoSys)
        Me._Frame1_0.Controls.Add(Me.chkNoHidden)
        Me._Frame1_0.Controls.Add(Me.chkNewOnly)
        Me._Frame1_0.Controls.Add(Me.chkSubdirs)
        Me._Frame1_0.Controls.Add(Me.chkRstArchive)
        Me._Frame1_0.Controls.Add(Me.chkModified)
        Me._Frame1_0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame1_0.Location = New System.Drawing.Point(12, 227)
        Me._Frame1_0.Name = "_Frame1_0"
        Me._Frame1_0.Padding = New System.Windows.Forms.Padding(0)
        Me._Frame1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame1_0.Size = New System.Drawing.Size(173, 206)
        Me._Frame1_0.TabIndex = 15
        Me._Frame1_0.TabStop = False
        Me._Frame1_0.Text = "Optional Parameters"
        '
        'frmTime
        '
        Me.frmTime.BackColor = System.Drawing.SystemColors.Control
        Me.frmTime.Controls.Add(Me.chkExitApp)
        Me.frmTime.Controls.Add(Me.lblFileSizeV)
        Me.frmTime.Controls.Add(Me.lblFileSize)
        Me.frmTime.Controls.Add(Me.lblEstimatedV)
        Me.frmTime.Controls.Add(Me.lblEstimated)
        Me.frmTime.Controls.Add(Me.lblMBytesV)
        Me.frmTime.Controls.Add(Me.lblMBytes)
        Me.frmTime.Controls.Add(Me.lblFlsLftV)
        Me.frmTime.Controls.Add(Me.lblFldrLftV)
        Me.frmTime.Controls.Add(Me.lblFlsLft)
        Me.frmTime.Controls.Add(Me.lblFldrLft)
        Me.frmTime.Controls.Add(Me.Label4)
        Me.frmTime.Controls.Add(Me.lblTime)
        Me.frmTime.Controls.Add(Me.Label6)
        Me.frmTime.Controls.Add(Me.lblStartTime)
        Me.frmTime.Controls.Add(Me.lblEndTime)
        Me.frmTime.Controls.Add(Me.lblElapsed)
        Me.frmTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTime.Location = New System.Drawing.Point(188, 227)
        Me.frmTime.Name = "frmTime"
        Me.frmTime.Padding = New System.Windows.Forms.Padding(0)
        Me.frmTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmTime.Size = New System.Drawing.Size(193, 204)
        Me.frmTime.TabIndex = 32
        Me.frmTime.TabStop = False
        Me.frmTime.Text = "Times / Counts / Sizes"
        '
        'txtNote
        '
        Me.txtNote.BackColor = System.Drawing.SystemColors.Info
        Me.txtNote.Enabled = False
        Me.txtNote.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.Location = New System.Drawing.Point(12, 620)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(187, 108)
        Me.txtNote.TabIndex = 57
        Me.txtNote.Text = resources.GetString("txtNote.Text")
        Me.txtNote.Visible = False
        '
        'lblPcent
        '
        Me.lblPcent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPcent.BackColor = System.Drawing.SystemColors.Control
        Me.lblPcent.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPcent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPcent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPcent.Location = New System.Drawing.Point(347, 527)
        Me.lblPcent.Name = "lblPcent"
        Me.lblPcent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPcent.Size = New System.Drawing.Size(40, 17)
        Me.lblPcent.TabIndex = 43
        Me.lblPcent.Text = "100%"
        Me.lblPcent.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPcent.Visible = False
        '
        'lblFiles
        '
        Me.lblFiles.AutoSize = True
        Me.lblFiles.BackColor = System.Drawing.Color.Transparent
        Me.lblFiles.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFiles.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFiles.Location = New System.Drawing.Point(16, 499)
        Me.lblFiles.Name = "lblFiles"
        Me.lblFiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFiles.Size = New System.Drawing.Size(38, 13)
        Me.lblFiles.TabIndex = 41
        Me.lblFiles.Text = "lblFiles"
        '
        'lblFolders
        '
        Me.lblFolders.AutoSize = True
        Me.lblFolders.BackColor = System.Drawing.Color.Transparent
        Me.lblFolders.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFolders.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFolders.Location = New System.Drawing.Point(16, 471)
        Me.lblFolders.Name = "lblFolders"
        Me.lblFolders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFolders.Size = New System.Drawing.Size(52, 13)
        Me.lblFolders.TabIndex = 40
        Me.lblFolders.Text = "lblFolders"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(72, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(257, 19)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "iXCopy: Interactive XCopy Utility"
        '
        'lblErrors
        '
        Me.lblErrors.BackColor = System.Drawing.SystemColors.Info
        Me.lblErrors.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrors.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrors.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblErrors.Location = New System.Drawing.Point(320, 503)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrors.Size = New System.Drawing.Size(53, 17)
        Me.lblErrors.TabIndex = 30
        Me.lblErrors.Text = "0"
        Me.lblErrors.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(216, 507)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(104, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Errors encountered:"
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(16, 443)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(363, 21)
        Me.lblStatus.TabIndex = 28
        Me.lblStatus.Text = "lblStatus"
        '
        'tmrExit
        '
        Me.tmrExit.Interval = 500
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 523)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(333, 21)
        Me.ProgressBar1.TabIndex = 51
        Me.ProgressBar1.Visible = False
        '
        'lblSizeToCopy
        '
        Me.lblSizeToCopy.AutoSize = True
        Me.lblSizeToCopy.BackColor = System.Drawing.Color.Transparent
        Me.lblSizeToCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSizeToCopy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSizeToCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSizeToCopy.Location = New System.Drawing.Point(15, 527)
        Me.lblSizeToCopy.Name = "lblSizeToCopy"
        Me.lblSizeToCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSizeToCopy.Size = New System.Drawing.Size(73, 13)
        Me.lblSizeToCopy.TabIndex = 59
        Me.lblSizeToCopy.Text = "lblSizeToCopy"
        '
        'Animation1
        '
        Me.Animation1.Location = New System.Drawing.Point(12, 545)
        Me.Animation1.Name = "Animation1"
        Me.Animation1.OcxState = CType(resources.GetObject("Animation1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Animation1.Size = New System.Drawing.Size(324, 42)
        Me.Animation1.TabIndex = 52
        Me.Animation1.Visible = False
        '
        'imgCNC
        '
        Me.imgCNC.Image = CType(resources.GetObject("imgCNC.Image"), System.Drawing.Image)
        Me.imgCNC.Location = New System.Drawing.Point(342, 550)
        Me.imgCNC.Name = "imgCNC"
        Me.imgCNC.Size = New System.Drawing.Size(16, 16)
        Me.imgCNC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCNC.TabIndex = 49
        Me.imgCNC.TabStop = False
        Me.imgCNC.Visible = False
        '
        '_imgCheck_2
        '
        Me._imgCheck_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgCheck_2.Location = New System.Drawing.Point(0, 84)
        Me._imgCheck_2.Name = "_imgCheck_2"
        Me._imgCheck_2.Size = New System.Drawing.Size(16, 16)
        Me._imgCheck_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me._imgCheck_2.TabIndex = 45
        Me._imgCheck_2.TabStop = False
        '
        '_imgCheck_1
        '
        Me._imgCheck_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgCheck_1.Location = New System.Drawing.Point(0, 42)
        Me._imgCheck_1.Name = "_imgCheck_1"
        Me._imgCheck_1.Size = New System.Drawing.Size(16, 16)
        Me._imgCheck_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me._imgCheck_1.TabIndex = 46
        Me._imgCheck_1.TabStop = False
        '
        '_imgCheck_0
        '
        Me._imgCheck_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._imgCheck_0.Location = New System.Drawing.Point(0, 4)
        Me._imgCheck_0.Name = "_imgCheck_0"
        Me._imgCheck_0.Size = New System.Drawing.Size(16, 16)
        Me._imgCheck_0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me._imgCheck_0.TabIndex = 47
        Me._imgCheck_0.TabStop = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.Location = New System.Drawing.Point(339, 12)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(42, 46)
        Me.cmdHelp.TabIndex = 31
        Me.cmdHelp.Text = "HELP"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Command Line Invokation Help")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(19, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 60
        Me.PictureBox1.TabStop = False
        '
        'frmXcopy
        '
        Me.AcceptButton = Me.cmdXcopy
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdQuit
        Me.ClientSize = New System.Drawing.Size(394, 639)
        Me.Controls.Add(Me.btnXpand)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.Animation1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnViewList)
        Me.Controls.Add(Me.imgCNC)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cboRecent)
        Me.Controls.Add(Me.cmdBatch)
        Me.Controls.Add(Me.cmdShortcut)
        Me.Controls.Add(Me.cmdView)
        Me.Controls.Add(Me._Frame1_2)
        Me.Controls.Add(Me._Frame1_0)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdXcopy)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.frmTime)
        Me.Controls.Add(Me.lblPcent)
        Me.Controls.Add(Me.lblFiles)
        Me.Controls.Add(Me.lblFolders)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblSizeToCopy)
        Me.Controls.Add(Me.PictureBox1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.Name = "frmXcopy"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "iXCOPY"
        Me._Frame1_2.ResumeLayout(False)
        Me.picFrame.ResumeLayout(False)
        Me.picFrame.PerformLayout()
        Me._Frame1_0.ResumeLayout(False)
        Me._Frame1_0.PerformLayout()
        Me.frmTime.ResumeLayout(False)
        Me.frmTime.PerformLayout()
        CType(Me.Animation1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCNC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgCheck_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgCheck_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._imgCheck_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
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
