<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindReplaceProjectPath
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtSearchFor As System.Windows.Forms.TextBox
	Friend WithEvents txtReplaceWith As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents lblTotalProjects As System.Windows.Forms.Label
	Friend WithEvents lblProjectsUpdated As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents btnReplace As System.Windows.Forms.Button
	Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
	Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFindReplaceProjectPath))
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtSearchFor = New System.Windows.Forms.TextBox
		Me.txtReplaceWith = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblTotalProjects = New System.Windows.Forms.Label
		Me.lblProjectsUpdated = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.btnClose = New System.Windows.Forms.Button
		Me.btnReplace = New System.Windows.Forms.Button
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(7, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(392, 48)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Find and replace a string in project path names.  This is useful if a group of pr" & _
			"ojects has been moved to a different location, and their path names need to be " & _
			"updated."
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(7, 62)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(48, 16)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Find:"
		'
		'txtSearchFor
		'
		Me.txtSearchFor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtSearchFor.Location = New System.Drawing.Point(88, 56)
		Me.txtSearchFor.Name = "txtSearchFor"
		Me.txtSearchFor.Size = New System.Drawing.Size(375, 20)
		Me.txtSearchFor.TabIndex = 2
		'
		'txtReplaceWith
		'
		Me.txtReplaceWith.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtReplaceWith.Location = New System.Drawing.Point(88, 88)
		Me.txtReplaceWith.Name = "txtReplaceWith"
		Me.txtReplaceWith.Size = New System.Drawing.Size(375, 20)
		Me.txtReplaceWith.TabIndex = 4
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(7, 90)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(73, 16)
		Me.Label3.TabIndex = 3
		Me.Label3.Text = "Replace with:"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(8, 120)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(136, 16)
		Me.Label4.TabIndex = 5
		Me.Label4.Text = "Total projects in system:"
		'
		'lblTotalProjects
		'
		Me.lblTotalProjects.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblTotalProjects.Location = New System.Drawing.Point(144, 120)
		Me.lblTotalProjects.Name = "lblTotalProjects"
		Me.lblTotalProjects.Size = New System.Drawing.Size(64, 16)
		Me.lblTotalProjects.TabIndex = 6
		Me.lblTotalProjects.Text = "0"
		'
		'lblProjectsUpdated
		'
		Me.lblProjectsUpdated.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.lblProjectsUpdated.Location = New System.Drawing.Point(144, 144)
		Me.lblProjectsUpdated.Name = "lblProjectsUpdated"
		Me.lblProjectsUpdated.Size = New System.Drawing.Size(64, 16)
		Me.lblProjectsUpdated.TabIndex = 8
		Me.lblProjectsUpdated.Text = "0"
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(8, 144)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(136, 16)
		Me.Label6.TabIndex = 7
		Me.Label6.Text = "Projects updated:"
		'
		'btnClose
		'
		Me.btnClose.Location = New System.Drawing.Point(77, 3)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(64, 24)
		Me.btnClose.TabIndex = 11
		Me.btnClose.Text = "Close"
		'
		'btnReplace
		'
		Me.btnReplace.Location = New System.Drawing.Point(3, 3)
		Me.btnReplace.Name = "btnReplace"
		Me.btnReplace.Size = New System.Drawing.Size(68, 24)
		Me.btnReplace.TabIndex = 10
		Me.btnReplace.Text = "Replace"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ProgressBar1.Location = New System.Drawing.Point(8, 169)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(455, 16)
		Me.ProgressBar1.TabIndex = 11
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Controls.Add(Me.btnReplace)
		Me.FlowLayoutPanel1.Controls.Add(Me.btnClose)
		Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 204)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(471, 37)
		Me.FlowLayoutPanel1.TabIndex = 12
		'
		'frmFindReplaceProjectPath
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(471, 241)
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Controls.Add(Me.ProgressBar1)
		Me.Controls.Add(Me.lblProjectsUpdated)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.lblTotalProjects)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.txtReplaceWith)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.txtSearchFor)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmFindReplaceProjectPath"
		Me.Text = "Find / Replace in Project Path Names"
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
