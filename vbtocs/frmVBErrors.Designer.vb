<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVBErrors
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVBErrors))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ShowWarningsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowErrorsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lvErrors = New ReportListView.ReportListView()
        Me.chErrorCode = New System.Windows.Forms.ColumnHeader()
        Me.chTotalErrors = New System.Windows.Forms.ColumnHeader()
        Me.chNbrProjects = New System.Windows.Forms.ColumnHeader()
        Me.chErrorText = New System.Windows.Forms.ColumnHeader()
        Me.chLineText = New System.Windows.Forms.ColumnHeader()
        Me.cmErrorCodes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CreateGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvProjects = New ReportListView.ReportListView()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.cmErrorCodes.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefresh, Me.ToolStripDropDownButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1214, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(50, 22)
        Me.btnRefresh.Text = "Refresh"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowWarningsOnlyToolStripMenuItem, Me.ShowErrorsOnlyToolStripMenuItem, Me.ShowAllToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripDropDownButton1.Text = "Show"
        '
        'ShowWarningsOnlyToolStripMenuItem
        '
        Me.ShowWarningsOnlyToolStripMenuItem.CheckOnClick = True
        Me.ShowWarningsOnlyToolStripMenuItem.Name = "ShowWarningsOnlyToolStripMenuItem"
        Me.ShowWarningsOnlyToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ShowWarningsOnlyToolStripMenuItem.Text = "Show Warnings Only"
        '
        'ShowErrorsOnlyToolStripMenuItem
        '
        Me.ShowErrorsOnlyToolStripMenuItem.CheckOnClick = True
        Me.ShowErrorsOnlyToolStripMenuItem.Name = "ShowErrorsOnlyToolStripMenuItem"
        Me.ShowErrorsOnlyToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ShowErrorsOnlyToolStripMenuItem.Text = "Show Errors Only"
        '
        'ShowAllToolStripMenuItem
        '
        Me.ShowAllToolStripMenuItem.Checked = True
        Me.ShowAllToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowAllToolStripMenuItem.Name = "ShowAllToolStripMenuItem"
        Me.ShowAllToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ShowAllToolStripMenuItem.Text = "Show All"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 519)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1214, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 17)
        Me.lblStatus.Text = "Ready"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvErrors)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvProjects)
        Me.SplitContainer1.Size = New System.Drawing.Size(1214, 494)
        Me.SplitContainer1.SplitterDistance = 679
        Me.SplitContainer1.TabIndex = 2
        '
        'lvErrors
        '
        Me.lvErrors.AllowDrop = True
        Me.lvErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chErrorCode, Me.chTotalErrors, Me.chNbrProjects, Me.chErrorText, Me.chLineText})
        Me.lvErrors.ContextMenuStrip = Me.cmErrorCodes
        Me.lvErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvErrors.EvenColor = System.Drawing.Color.GhostWhite
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.GridLines = True
        Me.lvErrors.HideSelection = False
        Me.lvErrors.Location = New System.Drawing.Point(0, 0)
        Me.lvErrors.Name = "lvErrors"
        Me.lvErrors.OddColor = System.Drawing.Color.White
        Me.lvErrors.Size = New System.Drawing.Size(679, 494)
        Me.lvErrors.TabIndex = 96
        Me.lvErrors.Tag = "Tag=Id;Columns=ProjectStatus,ProjectNameWithoutDirectory,VB Lines,C# Lines,Probl" &
    "ems,Notes,LinesInError,PctAccurate,Name"
        Me.lvErrors.UseCompatibleStateImageBehavior = False
        Me.lvErrors.View = System.Windows.Forms.View.Details
        '
        'chErrorCode
        '
        Me.chErrorCode.Text = "Error Code"
        Me.chErrorCode.Width = 84
        '
        'chTotalErrors
        '
        Me.chTotalErrors.Text = "Total Errors"
        Me.chTotalErrors.Width = 80
        '
        'chNbrProjects
        '
        Me.chNbrProjects.Text = "Nbr Projects"
        Me.chNbrProjects.Width = 71
        '
        'chErrorText
        '
        Me.chErrorText.Text = "Error Text"
        Me.chErrorText.Width = 325
        '
        'chLineText
        '
        Me.chLineText.Text = "Line Text"
        Me.chLineText.Width = 179
        '
        'cmErrorCodes
        '
        Me.cmErrorCodes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateGroupToolStripMenuItem})
        Me.cmErrorCodes.Name = "cmErrorCodes"
        Me.cmErrorCodes.Size = New System.Drawing.Size(145, 26)
        '
        'CreateGroupToolStripMenuItem
        '
        Me.CreateGroupToolStripMenuItem.Name = "CreateGroupToolStripMenuItem"
        Me.CreateGroupToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CreateGroupToolStripMenuItem.Text = "Create Group"
        '
        'lvProjects
        '
        Me.lvProjects.AllowDrop = True
        Me.lvProjects.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader1})
        Me.lvProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProjects.EvenColor = System.Drawing.Color.GhostWhite
        Me.lvProjects.FullRowSelect = True
        Me.lvProjects.GridLines = True
        Me.lvProjects.HideSelection = False
        Me.lvProjects.Location = New System.Drawing.Point(0, 0)
        Me.lvProjects.Name = "lvProjects"
        Me.lvProjects.OddColor = System.Drawing.Color.White
        Me.lvProjects.Size = New System.Drawing.Size(531, 494)
        Me.lvProjects.TabIndex = 97
        Me.lvProjects.Tag = "Tag=Id;Columns=ProjectStatus,ProjectNameWithoutDirectory,VB Lines,C# Lines,Probl" &
    "ems,Notes,LinesInError,PctAccurate,Name"
        Me.lvProjects.UseCompatibleStateImageBehavior = False
        Me.lvProjects.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Version"
        Me.ColumnHeader8.Width = 84
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Project"
        Me.ColumnHeader4.Width = 232
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Error Text"
        Me.ColumnHeader5.Width = 267
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "File Name"
        Me.ColumnHeader6.Width = 150
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Line Nbr"
        Me.ColumnHeader7.Width = 138
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Line Text"
        Me.ColumnHeader1.Width = 100
        '
        'frmVBErrors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1214, 541)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmVBErrors"
        Me.Text = "VB Compiler Errors in Project Group"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.cmErrorCodes.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvErrors As ReportListView.ReportListView
    Friend WithEvents chErrorCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTotalErrors As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents chNbrProjects As System.Windows.Forms.ColumnHeader
    Friend WithEvents chErrorText As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLineText As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvProjects As ReportListView.ReportListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmErrorCodes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CreateGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ShowWarningsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowErrorsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
