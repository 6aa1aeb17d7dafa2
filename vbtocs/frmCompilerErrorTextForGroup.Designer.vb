<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompilerErrorTextForGroup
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
        components = New ComponentModel.Container()
        ToolStripStatusLabel1 = New ToolStripStatusLabel()
        StatusStrip1 = New StatusStrip()
        ToolStrip1 = New ToolStrip()
        ToolStripLabel2 = New ToolStripLabel()
        lblCompilerErrors = New ToolStripLabel()
        ToolStripSeparator1 = New ToolStripSeparator()
        ToolStripLabel1 = New ToolStripLabel()
        txtTextLength = New ToolStripTextBox()
        SplitContainer1 = New SplitContainer()
        lvErrorText = New ReportListView.ReportListView()
        chErrorNbr = New ColumnHeader()
        chErrorText = New ColumnHeader()
        chCompilerErrors = New ColumnHeader()
        chProjects = New ColumnHeader()
        cmErrorText = New ContextMenuStrip(components)
        CreateProjectGroupToolStripMenuItem = New ToolStripMenuItem()
        lvErrors = New ReportListView.ReportListView()
        ColumnHeader11 = New ColumnHeader()
        ColumnHeader15 = New ColumnHeader()
        ColumnHeader2 = New ColumnHeader()
        ColumnHeader12 = New ColumnHeader()
        ColumnHeader13 = New ColumnHeader()
        ColumnHeader14 = New ColumnHeader()
        ColumnHeader1 = New ColumnHeader()
        cmError = New ContextMenuStrip(components)
        DetailsToolStripMenuItem = New ToolStripMenuItem()
        OpenProjectToolStripMenuItem = New ToolStripMenuItem()
        StatusStrip1.SuspendLayout()
        ToolStrip1.SuspendLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        cmErrorText.SuspendLayout()
        cmError.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStripStatusLabel1
        ' 
        ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        ToolStripStatusLabel1.Size = New Size(60, 25)
        ToolStripStatusLabel1.Text = "Ready"
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.ImageScalingSize = New Size(24, 24)
        StatusStrip1.Items.AddRange(New ToolStripItem() {ToolStripStatusLabel1})
        StatusStrip1.Location = New Point(0, 814)
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.Padding = New Padding(2, 0, 21, 0)
        StatusStrip1.Size = New Size(1454, 32)
        StatusStrip1.TabIndex = 2
        StatusStrip1.Text = "StatusStrip1"
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.ImageScalingSize = New Size(24, 24)
        ToolStrip1.Items.AddRange(New ToolStripItem() {ToolStripLabel2, lblCompilerErrors, ToolStripSeparator1, ToolStripLabel1, txtTextLength})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(0, 0, 3, 0)
        ToolStrip1.Size = New Size(1454, 31)
        ToolStrip1.TabIndex = 3
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' ToolStripLabel2
        ' 
        ToolStripLabel2.Name = "ToolStripLabel2"
        ToolStripLabel2.Size = New Size(178, 26)
        ToolStripLabel2.Text = "Total compiler errors:"
        ' 
        ' lblCompilerErrors
        ' 
        lblCompilerErrors.ForeColor = Color.Navy
        lblCompilerErrors.Name = "lblCompilerErrors"
        lblCompilerErrors.Size = New Size(22, 26)
        lblCompilerErrors.Text = "0"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(6, 31)
        ' 
        ' ToolStripLabel1
        ' 
        ToolStripLabel1.Name = "ToolStripLabel1"
        ToolStripLabel1.Size = New Size(143, 26)
        ToolStripLabel1.Text = "Error text length:"
        ' 
        ' txtTextLength
        ' 
        txtTextLength.Font = New Font("Segoe UI", 9F)
        txtTextLength.Name = "txtTextLength"
        txtTextLength.Size = New Size(73, 31)
        txtTextLength.Text = "100"
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.Location = New Point(0, 31)
        SplitContainer1.Margin = New Padding(4, 5, 4, 5)
        SplitContainer1.Name = "SplitContainer1"
        SplitContainer1.Orientation = Orientation.Horizontal
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(lvErrorText)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(lvErrors)
        SplitContainer1.Size = New Size(1454, 783)
        SplitContainer1.SplitterDistance = 473
        SplitContainer1.SplitterWidth = 6
        SplitContainer1.TabIndex = 4
        ' 
        ' lvErrorText
        ' 
        lvErrorText.AllowDrop = True
        lvErrorText.BorderStyle = BorderStyle.FixedSingle
        lvErrorText.Columns.AddRange(New ColumnHeader() {chErrorNbr, chErrorText, chCompilerErrors, chProjects})
        lvErrorText.ContextMenuStrip = cmErrorText
        lvErrorText.Dock = DockStyle.Fill
        lvErrorText.EvenColor = Color.GhostWhite
        lvErrorText.FullRowSelect = True
        lvErrorText.GridLines = True
        lvErrorText.HideSelection = False
        lvErrorText.Location = New Point(0, 0)
        lvErrorText.Margin = New Padding(4, 5, 4, 5)
        lvErrorText.Name = "lvErrorText"
        lvErrorText.OddColor = Color.White
        lvErrorText.Size = New Size(1454, 473)
        lvErrorText.TabIndex = 96
        lvErrorText.Tag = "Tag=Id;Columns=ProjectStatus,ProjectNameWithoutDirectory,VB Lines,C# Lines,Problems,Notes,LinesInError,PctAccurate,Name"
        lvErrorText.UseCompatibleStateImageBehavior = False
        lvErrorText.View = View.Details
        ' 
        ' chErrorNbr
        ' 
        chErrorNbr.Text = "Error Number"
        chErrorNbr.Width = 99
        ' 
        ' chErrorText
        ' 
        chErrorText.Text = "Error Text"
        chErrorText.Width = 533
        ' 
        ' chCompilerErrors
        ' 
        chCompilerErrors.Text = "Compiler Errors"
        chCompilerErrors.Width = 116
        ' 
        ' chProjects
        ' 
        chProjects.Text = "Unique Projects"
        chProjects.TextAlign = HorizontalAlignment.Right
        chProjects.Width = 101
        ' 
        ' cmErrorText
        ' 
        cmErrorText.ImageScalingSize = New Size(24, 24)
        cmErrorText.Items.AddRange(New ToolStripItem() {CreateProjectGroupToolStripMenuItem})
        cmErrorText.Name = "cmErrorText"
        cmErrorText.Size = New Size(249, 36)
        ' 
        ' CreateProjectGroupToolStripMenuItem
        ' 
        CreateProjectGroupToolStripMenuItem.Name = "CreateProjectGroupToolStripMenuItem"
        CreateProjectGroupToolStripMenuItem.Size = New Size(248, 32)
        CreateProjectGroupToolStripMenuItem.Text = "Create Project Group"
        ' 
        ' lvErrors
        ' 
        lvErrors.AllowDrop = True
        lvErrors.BorderStyle = BorderStyle.FixedSingle
        lvErrors.Columns.AddRange(New ColumnHeader() {ColumnHeader11, ColumnHeader15, ColumnHeader2, ColumnHeader12, ColumnHeader13, ColumnHeader14, ColumnHeader1})
        lvErrors.ContextMenuStrip = cmError
        lvErrors.Dock = DockStyle.Fill
        lvErrors.EvenColor = Color.GhostWhite
        lvErrors.FullRowSelect = True
        lvErrors.GridLines = True
        lvErrors.HideSelection = False
        lvErrors.Location = New Point(0, 0)
        lvErrors.Margin = New Padding(4, 5, 4, 5)
        lvErrors.Name = "lvErrors"
        lvErrors.OddColor = Color.White
        lvErrors.Size = New Size(1454, 304)
        lvErrors.TabIndex = 97
        lvErrors.Tag = "Tag=Id;Columns=ProjectStatus,ProjectNameWithoutDirectory,VB Lines,C# Lines,Problems,Notes,LinesInError,PctAccurate,Name"
        lvErrors.UseCompatibleStateImageBehavior = False
        lvErrors.View = View.Details
        ' 
        ' ColumnHeader11
        ' 
        ColumnHeader11.Text = "VS Version"
        ColumnHeader11.Width = 115
        ' 
        ' ColumnHeader15
        ' 
        ColumnHeader15.Text = "Project"
        ColumnHeader15.Width = 144
        ' 
        ' ColumnHeader2
        ' 
        ColumnHeader2.Text = "VB Lines"
        ColumnHeader2.Width = 65
        ' 
        ' ColumnHeader12
        ' 
        ColumnHeader12.Text = "VB Line"
        ColumnHeader12.Width = 143
        ' 
        ' ColumnHeader13
        ' 
        ColumnHeader13.Text = "C# Before Line"
        ColumnHeader13.Width = 112
        ' 
        ' ColumnHeader14
        ' 
        ColumnHeader14.Text = "C# After Line"
        ColumnHeader14.Width = 155
        ' 
        ' ColumnHeader1
        ' 
        ColumnHeader1.Text = "Error Text"
        ColumnHeader1.Width = 325
        ' 
        ' cmError
        ' 
        cmError.ImageScalingSize = New Size(24, 24)
        cmError.Items.AddRange(New ToolStripItem() {DetailsToolStripMenuItem, OpenProjectToolStripMenuItem})
        cmError.Name = "cmError"
        cmError.Size = New Size(200, 68)
        ' 
        ' DetailsToolStripMenuItem
        ' 
        DetailsToolStripMenuItem.Name = "DetailsToolStripMenuItem"
        DetailsToolStripMenuItem.Size = New Size(199, 32)
        DetailsToolStripMenuItem.Text = "Details..."
        ' 
        ' OpenProjectToolStripMenuItem
        ' 
        OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
        OpenProjectToolStripMenuItem.Size = New Size(199, 32)
        OpenProjectToolStripMenuItem.Text = "Open Project..."
        ' 
        ' frmCompilerErrorTextForGroup
        ' 
        AutoScaleDimensions = New SizeF(9F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1454, 846)
        Controls.Add(SplitContainer1)
        Controls.Add(ToolStrip1)
        Controls.Add(StatusStrip1)
        Margin = New Padding(4, 5, 4, 5)
        Name = "frmCompilerErrorTextForGroup"
        Text = "Compiler Error Texts For Project List"
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        cmErrorText.ResumeLayout(False)
        cmError.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtTextLength As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblCompilerErrors As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvErrorText As ReportListView.ReportListView
    Friend WithEvents chErrorNbr As System.Windows.Forms.ColumnHeader
    Friend WithEvents chErrorText As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCompilerErrors As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProjects As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvErrors As ReportListView.ReportListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmError As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmErrorText As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CreateProjectGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
