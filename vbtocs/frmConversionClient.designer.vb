<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConversionClient
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents sbpConverting As System.Windows.Forms.StatusBarPanel
    Friend WithEvents udProcesses As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblParallelProcesses As System.Windows.Forms.Label
    Friend WithEvents lvProcesses As System.Windows.Forms.ListView
    Friend WithEvents chProject As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPctDone As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProcessId As System.Windows.Forms.ColumnHeader
    Friend WithEvents flpProcessControl As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmProcesses As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KillProcessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkCopyExecutables As System.Windows.Forms.CheckBox
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents llStartConversionClient As System.Windows.Forms.LinkLabel
    Friend WithEvents llStopConversionClient As System.Windows.Forms.LinkLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConversionClient))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.sbStatus = New System.Windows.Forms.StatusBar()
        Me.sbpConverting = New System.Windows.Forms.StatusBarPanel()
        Me.udProcesses = New System.Windows.Forms.NumericUpDown()
        Me.lblParallelProcesses = New System.Windows.Forms.Label()
        Me.lvProcesses = New System.Windows.Forms.ListView()
        Me.chProcessId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chProject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chVersion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chPctDone = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmProcesses = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KillProcessToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.flpProcessControl = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkCopyExecutables = New System.Windows.Forms.CheckBox()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.llStartConversionClient = New System.Windows.Forms.LinkLabel()
        Me.llStopConversionClient = New System.Windows.Forms.LinkLabel()
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udProcesses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmProcesses.SuspendLayout()
        Me.flpProcessControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 255)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpConverting})
        Me.sbStatus.ShowPanels = True
        Me.sbStatus.Size = New System.Drawing.Size(417, 24)
        Me.sbStatus.TabIndex = 60
        Me.sbStatus.Text = "Ready"
        '
        'sbpConverting
        '
        Me.sbpConverting.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpConverting.Name = "sbpConverting"
        Me.sbpConverting.Width = 400
        '
        'udProcesses
        '
        Me.udProcesses.Location = New System.Drawing.Point(92, 3)
        Me.udProcesses.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udProcesses.Name = "udProcesses"
        Me.udProcesses.Size = New System.Drawing.Size(38, 18)
        Me.udProcesses.TabIndex = 93
        Me.udProcesses.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblParallelProcesses
        '
        Me.lblParallelProcesses.AutoSize = True
        Me.lblParallelProcesses.Location = New System.Drawing.Point(3, 5)
        Me.lblParallelProcesses.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblParallelProcesses.Name = "lblParallelProcesses"
        Me.lblParallelProcesses.Size = New System.Drawing.Size(83, 12)
        Me.lblParallelProcesses.TabIndex = 94
        Me.lblParallelProcesses.Text = "Parallel processes:"
        '
        'lvProcesses
        '
        Me.lvProcesses.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvProcesses.BackColor = System.Drawing.SystemColors.Window
        Me.lvProcesses.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chProcessId, Me.chProject, Me.chVersion, Me.chPctDone})
        Me.lvProcesses.ContextMenuStrip = Me.cmProcesses
        Me.lvProcesses.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvProcesses.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.lvProcesses.FullRowSelect = True
        Me.lvProcesses.GridLines = True
        Me.lvProcesses.Location = New System.Drawing.Point(3, 91)
        Me.lvProcesses.Name = "lvProcesses"
        Me.lvProcesses.Scrollable = False
        Me.lvProcesses.Size = New System.Drawing.Size(403, 158)
        Me.lvProcesses.TabIndex = 95
        Me.lvProcesses.UseCompatibleStateImageBehavior = False
        Me.lvProcesses.View = System.Windows.Forms.View.Details
        '
        'chProcessId
        '
        Me.chProcessId.Text = "ProcessId"
        Me.chProcessId.Width = 59
        '
        'chProject
        '
        Me.chProject.Text = "Project"
        Me.chProject.Width = 214
        '
        'chVersion
        '
        Me.chVersion.Text = "Version"
        Me.chVersion.Width = 47
        '
        'chPctDone
        '
        Me.chPctDone.Text = "Pct Done"
        '
        'cmProcesses
        '
        Me.cmProcesses.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KillProcessToolStripMenuItem})
        Me.cmProcesses.Name = "cmProcesses"
        Me.cmProcesses.Size = New System.Drawing.Size(134, 26)
        '
        'KillProcessToolStripMenuItem
        '
        Me.KillProcessToolStripMenuItem.Name = "KillProcessToolStripMenuItem"
        Me.KillProcessToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.KillProcessToolStripMenuItem.Text = "Kill Process"
        '
        'flpProcessControl
        '
        Me.flpProcessControl.AutoSize = True
        Me.flpProcessControl.Controls.Add(Me.lblParallelProcesses)
        Me.flpProcessControl.Controls.Add(Me.udProcesses)
        Me.flpProcessControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flpProcessControl.Location = New System.Drawing.Point(3, 59)
        Me.flpProcessControl.Name = "flpProcessControl"
        Me.flpProcessControl.Size = New System.Drawing.Size(161, 26)
        Me.flpProcessControl.TabIndex = 103
        Me.flpProcessControl.WrapContents = False
        '
        'chkCopyExecutables
        '
        Me.chkCopyExecutables.AutoSize = True
        Me.chkCopyExecutables.Checked = True
        Me.chkCopyExecutables.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCopyExecutables.Location = New System.Drawing.Point(3, 5)
        Me.chkCopyExecutables.Name = "chkCopyExecutables"
        Me.chkCopyExecutables.Size = New System.Drawing.Size(189, 17)
        Me.chkCopyExecutables.TabIndex = 106
        Me.chkCopyExecutables.Text = "Copy executables if changed from:"
        Me.chkCopyExecutables.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(191, 4)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(145, 20)
        Me.txtPath.TabIndex = 107
        Me.txtPath.Text = "z:\v\vbtocs\bin"
        '
        'llStartConversionClient
        '
        Me.llStartConversionClient.AutoSize = True
        Me.llStartConversionClient.Location = New System.Drawing.Point(0, 32)
        Me.llStartConversionClient.Name = "llStartConversionClient"
        Me.llStartConversionClient.Size = New System.Drawing.Size(114, 13)
        Me.llStartConversionClient.TabIndex = 108
        Me.llStartConversionClient.TabStop = True
        Me.llStartConversionClient.Text = "Start Conversion Client"
        '
        'llStopConversionClient
        '
        Me.llStopConversionClient.AutoSize = True
        Me.llStopConversionClient.Location = New System.Drawing.Point(120, 32)
        Me.llStopConversionClient.Name = "llStopConversionClient"
        Me.llStopConversionClient.Size = New System.Drawing.Size(114, 13)
        Me.llStopConversionClient.TabIndex = 109
        Me.llStopConversionClient.TabStop = True
        Me.llStopConversionClient.Text = "Stop Conversion Client"
        '
        'frmConversionClient
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(417, 279)
        Me.Controls.Add(Me.llStopConversionClient)
        Me.Controls.Add(Me.llStartConversionClient)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.chkCopyExecutables)
        Me.Controls.Add(Me.lvProcesses)
        Me.Controls.Add(Me.flpProcessControl)
        Me.Controls.Add(Me.sbStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmConversionClient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conversion Client"
        CType(Me.sbpConverting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udProcesses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmProcesses.ResumeLayout(False)
        Me.flpProcessControl.ResumeLayout(False)
        Me.flpProcessControl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
