<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMultiComputerConversion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMultiComputerConversion))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"workstation1.example", "Detected", "16", "0", "0"}, -1)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvComputers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.cmComputers = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDisableComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnableComputer = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.sbStatus = New System.Windows.Forms.StatusBar()
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel()
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel()
        Me.pbStatus = New System.Windows.Forms.ProgressBar()
        Me.lblEstimatedTimeLeft = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnTestConnections = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.cmComputers.SuspendLayout()
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "296_1.ico")
        '
        'lvComputers
        '
        Me.lvComputers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvComputers.CheckBoxes = True
        Me.lvComputers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader5, Me.ColumnHeader2, Me.ColumnHeader7, Me.ColumnHeader3, Me.ColumnHeader6, Me.ColumnHeader4})
        Me.lvComputers.ContextMenuStrip = Me.cmComputers
        Me.lvComputers.FullRowSelect = True
        Me.lvComputers.GridLines = True
        ListViewItem1.StateImageIndex = 0
        Me.lvComputers.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lvComputers.LargeImageList = Me.ImageList1
        Me.lvComputers.Location = New System.Drawing.Point(12, 49)
        Me.lvComputers.Name = "lvComputers"
        Me.lvComputers.Size = New System.Drawing.Size(1002, 244)
        Me.lvComputers.SmallImageList = Me.ImageList1
        Me.lvComputers.TabIndex = 64
        Me.lvComputers.UseCompatibleStateImageBehavior = False
        Me.lvComputers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Computer"
        Me.ColumnHeader1.Width = 214
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Status"
        Me.ColumnHeader5.Width = 104
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Max Processes"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 121
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Successful"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 108
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Unsuccessful"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 129
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Contribution Pct"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 145
        '
        'cmComputers
        '
        Me.cmComputers.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmComputers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddComputer, Me.mnuDeleteComputer, Me.mnuEditComputer, Me.ToolStripSeparator1, Me.mnuDisableComputer, Me.mnuEnableComputer})
        Me.cmComputers.Name = "cmComputers"
        Me.cmComputers.Size = New System.Drawing.Size(143, 170)
        '
        'mnuAddComputer
        '
        Me.mnuAddComputer.Name = "mnuAddComputer"
        Me.mnuAddComputer.Size = New System.Drawing.Size(142, 32)
        Me.mnuAddComputer.Text = "Add"
        '
        'mnuDeleteComputer
        '
        Me.mnuDeleteComputer.Name = "mnuDeleteComputer"
        Me.mnuDeleteComputer.Size = New System.Drawing.Size(142, 32)
        Me.mnuDeleteComputer.Text = "Delete"
        '
        'mnuEditComputer
        '
        Me.mnuEditComputer.Name = "mnuEditComputer"
        Me.mnuEditComputer.Size = New System.Drawing.Size(142, 32)
        Me.mnuEditComputer.Text = "Edit"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'mnuDisableComputer
        '
        Me.mnuDisableComputer.Name = "mnuDisableComputer"
        Me.mnuDisableComputer.Size = New System.Drawing.Size(142, 32)
        Me.mnuDisableComputer.Text = "Disable"
        '
        'mnuEnableComputer
        '
        Me.mnuEnableComputer.Name = "mnuEnableComputer"
        Me.mnuEnableComputer.Size = New System.Drawing.Size(142, 32)
        Me.mnuEnableComputer.Text = "Enable"
        '
        'btnConvert
        '
        Me.btnConvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConvert.Location = New System.Drawing.Point(12, 305)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(120, 41)
        Me.btnConvert.TabIndex = 65
        Me.btnConvert.Text = "Convert"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 439)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpTime})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(1025, 31)
        Me.sbStatus.TabIndex = 66
        Me.sbStatus.Text = "Ready"
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStatus.Name = "sbpStatus"
        Me.sbpStatus.Width = 920
        '
        'sbpTime
        '
        Me.sbpTime.Icon = CType(resources.GetObject("sbpTime.Icon"), System.Drawing.Icon)
        Me.sbpTime.Name = "sbpTime"
        Me.sbpTime.Text = "00:00"
        Me.sbpTime.Width = 80
        '
        'pbStatus
        '
        Me.pbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(12, 359)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.Size = New System.Drawing.Size(1001, 33)
        Me.pbStatus.TabIndex = 67
        '
        'lblEstimatedTimeLeft
        '
        Me.lblEstimatedTimeLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimatedTimeLeft.AutoSize = True
        Me.lblEstimatedTimeLeft.ForeColor = System.Drawing.Color.Navy
        Me.lblEstimatedTimeLeft.Location = New System.Drawing.Point(163, 403)
        Me.lblEstimatedTimeLeft.Name = "lblEstimatedTimeLeft"
        Me.lblEstimatedTimeLeft.Size = New System.Drawing.Size(71, 20)
        Me.lblEstimatedTimeLeft.TabIndex = 69
        Me.lblEstimatedTimeLeft.Text = "00:00:00"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 403)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 20)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "Estimated time left:"
        '
        'btnStop
        '
        Me.btnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnStop.Location = New System.Drawing.Point(138, 305)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(136, 41)
        Me.btnStop.TabIndex = 70
        Me.btnStop.Text = "Kill Processes"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(894, 305)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 41)
        Me.btnClose.TabIndex = 71
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnTestConnections
        '
        Me.btnTestConnections.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestConnections.Location = New System.Drawing.Point(280, 305)
        Me.btnTestConnections.Name = "btnTestConnections"
        Me.btnTestConnections.Size = New System.Drawing.Size(169, 41)
        Me.btnTestConnections.TabIndex = 72
        Me.btnTestConnections.Text = "Test Connections"
        Me.btnTestConnections.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(403, 20)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Check any enabled computers to include in conversions."
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Converting"
        Me.ColumnHeader7.Width = 115
        '
        'frmMultiComputerConversion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1025, 470)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnTestConnections)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.lblEstimatedTimeLeft)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.sbStatus)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.lvComputers)
        Me.Name = "frmMultiComputerConversion"
        Me.Text = "Multi-Computer Conversion"
        Me.cmComputers.ResumeLayout(False)
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents lvComputers As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents btnConvert As Button
    Friend WithEvents sbStatus As StatusBar
    Friend WithEvents sbpStatus As StatusBarPanel
    Friend WithEvents sbpTime As StatusBarPanel
    Friend WithEvents pbStatus As ProgressBar
    Friend WithEvents lblEstimatedTimeLeft As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnStop As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents cmComputers As ContextMenuStrip
    Friend WithEvents mnuAddComputer As ToolStripMenuItem
    Friend WithEvents mnuDeleteComputer As ToolStripMenuItem
    Friend WithEvents mnuEditComputer As ToolStripMenuItem
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuDisableComputer As ToolStripMenuItem
    Friend WithEvents mnuEnableComputer As ToolStripMenuItem
    Friend WithEvents btnTestConnections As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ColumnHeader7 As ColumnHeader
End Class
