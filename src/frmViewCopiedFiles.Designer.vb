<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewCopiedFiles
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.txtList = New System.Windows.Forms.TextBox
		Me.SuspendLayout()
		'
		'txtList
		'
		Me.txtList.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtList.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtList.HideSelection = False
		Me.txtList.Location = New System.Drawing.Point(0, 0)
		Me.txtList.Multiline = True
		Me.txtList.Name = "txtList"
		Me.txtList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtList.Size = New System.Drawing.Size(639, 507)
		Me.txtList.TabIndex = 0
		'
		'frmViewCopiedFiles
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(639, 507)
		Me.Controls.Add(Me.txtList)
		Me.Name = "frmViewCopiedFiles"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Files Copied"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents txtList As System.Windows.Forms.TextBox
End Class
