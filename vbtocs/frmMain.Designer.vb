<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRecentProjects = New System.Windows.Forms.Label()
        Me.lvRecentProjects = New ReportListView.ReportListView()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvertProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvertMultipleProjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSnippetConverter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDiagnosticsFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConversionClient = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvertWithMultipleComputers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompactDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveDatabaseFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyAccessToSqlServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSwitchToSqlServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwitchToAccess = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCreateVbtocsClean = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeveloper = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompileVB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLocks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineFixHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEvaluateTargetTypes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnlock = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBuy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbConvertProject = New System.Windows.Forms.ToolStripButton()
        Me.tsbConvertMultipleProjects = New System.Windows.Forms.ToolStripButton()
        Me.tsbSnippetConverter = New System.Windows.Forms.ToolStripButton()
        Me.tsbOptions = New System.Windows.Forms.ToolStripButton()
        Me.chProject = New System.Windows.Forms.ColumnHeader()
        Me.chLastConverted = New System.Windows.Forms.ColumnHeader()
        Me.chVsVersion = New System.Windows.Forms.ColumnHeader()
        Me.chVbLines = New System.Windows.Forms.ColumnHeader()
        Me.chCsLines = New System.Windows.Forms.ColumnHeader()
        Me.chNotes = New System.Windows.Forms.ColumnHeader()
        Me.chProblems = New System.Windows.Forms.ColumnHeader()
        Me.chErrors = New System.Windows.Forms.ColumnHeader()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuDatabase, Me.mnuDeveloper, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuConvertProject
        '
        Me.mnuConvertProject.Name = "mnuConvertProject"
        Me.mnuConvertProject.Text = "&Convert a VB.Net Project..."
        '
        'mnuConvertMultipleProjects
        '
        Me.mnuConvertMultipleProjects.Name = "mnuConvertMultipleProjects"
        Me.mnuConvertMultipleProjects.Text = "Convert &Multiple Projects..."
        '
        'mnuSnippetConverter
        '
        Me.mnuSnippetConverter.Name = "mnuSnippetConverter"
        Me.mnuSnippetConverter.Text = "Convert a Code &Snippet..."
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConvertProject, Me.mnuConvertMultipleProjects, Me.mnuSnippetConverter, Me.ToolStripSeparator1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Text = "Conversion &Options..."
        '
        'mnuDiagnosticsFile
        '
        Me.mnuDiagnosticsFile.Name = "mnuDiagnosticsFile"
        Me.mnuDiagnosticsFile.Text = "Set &Diagnostics File Name"
        '
        'mnuConversionClient
        '
        Me.mnuConversionClient.Name = "mnuConversionClient"
        Me.mnuConversionClient.Text = "Conversion &Client..."
        '
        'mnuConvertWithMultipleComputers
        '
        Me.mnuConvertWithMultipleComputers.Name = "mnuConvertWithMultipleComputers"
        Me.mnuConvertWithMultipleComputers.Text = "Convert With Multiple Computers..."
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.mnuDiagnosticsFile, Me.ToolStripSeparator2, Me.mnuConversionClient, Me.mnuConvertWithMultipleComputers})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuCompactDatabase
        '
        Me.mnuCompactDatabase.Name = "mnuCompactDatabase"
        Me.mnuCompactDatabase.Text = "&Compact Database..."
        '
        'mnuMoveDatabaseFile
        '
        Me.mnuMoveDatabaseFile.Name = "mnuMoveDatabaseFile"
        Me.mnuMoveDatabaseFile.Text = "&Move Database File..."
        '
        'mnuCopyAccessToSqlServer
        '
        Me.mnuCopyAccessToSqlServer.Name = "mnuCopyAccessToSqlServer"
        Me.mnuCopyAccessToSqlServer.Text = "Copy &Access Database to SQL Server..."
        '
        'mnuSwitchToSqlServer
        '
        Me.mnuSwitchToSqlServer.Name = "mnuSwitchToSqlServer"
        Me.mnuSwitchToSqlServer.Text = "Switch to &SQL Server"
        '
        'mnuSwitchToAccess
        '
        Me.mnuSwitchToAccess.Name = "mnuSwitchToAccess"
        Me.mnuSwitchToAccess.Text = "Switch to Acc&ess"
        '
        'mnuCreateVbtocsClean
        '
        Me.mnuCreateVbtocsClean.Name = "mnuCreateVbtocsClean"
        Me.mnuCreateVbtocsClean.Text = "Create C&lean Database..."
        '
        'mnuDatabase
        '
        Me.mnuDatabase.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCompactDatabase, Me.mnuMoveDatabaseFile, Me.mnuCopyAccessToSqlServer, Me.ToolStripSeparator3, Me.mnuSwitchToSqlServer, Me.mnuSwitchToAccess, Me.ToolStripSeparator4, Me.mnuCreateVbtocsClean})
        Me.mnuDatabase.Name = "mnuDatabase"
        Me.mnuDatabase.Text = "&Database"
        '
        'mnuCompileVB
        '
        Me.mnuCompileVB.Name = "mnuCompileVB"
        Me.mnuCompileVB.Text = "&Compile VB.Net Projects..."
        '
        'mnuLocks
        '
        Me.mnuLocks.Name = "mnuLocks"
        Me.mnuLocks.Text = "&Lock Statistics"
        '
        'mnuLineFixHistory
        '
        Me.mnuLineFixHistory.Name = "mnuLineFixHistory"
        Me.mnuLineFixHistory.Text = "Line &Fix History..."
        '
        'mnuEvaluateTargetTypes
        '
        Me.mnuEvaluateTargetTypes.Name = "mnuEvaluateTargetTypes"
        Me.mnuEvaluateTargetTypes.Text = "&Evaluate Target Types"
        '
        'mnuDeveloper
        '
        Me.mnuDeveloper.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCompileVB, Me.mnuLocks, Me.mnuLineFixHistory, Me.mnuEvaluateTargetTypes})
        Me.mnuDeveloper.Name = "mnuDeveloper"
        Me.mnuDeveloper.Text = "De&veloper"
        '
        'mnuUnlock
        '
        Me.mnuUnlock.Name = "mnuUnlock"
        Me.mnuUnlock.Text = "&Unlock Program..."
        '
        'mnuBuy
        '
        Me.mnuBuy.Name = "mnuBuy"
        Me.mnuBuy.Text = "&Buy Program"
        '
        'mnuWebsite
        '
        Me.mnuWebsite.Name = "mnuWebsite"
        Me.mnuWebsite.Text = "LorneRex &Web Site"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUnlock, Me.mnuBuy, Me.mnuWebsite, Me.ToolStripSeparator5, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'tsbConvertProject
        '
        Me.tsbConvertProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbConvertProject.Name = "tsbConvertProject"
        Me.tsbConvertProject.Text = "Convert Project"
        '
        'tsbConvertMultipleProjects
        '
        Me.tsbConvertMultipleProjects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbConvertMultipleProjects.Name = "tsbConvertMultipleProjects"
        Me.tsbConvertMultipleProjects.Text = "Convert Multiple Projects"
        '
        'tsbSnippetConverter
        '
        Me.tsbSnippetConverter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSnippetConverter.Name = "tsbSnippetConverter"
        Me.tsbSnippetConverter.Text = "Convert Snippet"
        '
        'tsbOptions
        '
        Me.tsbOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbOptions.Name = "tsbOptions"
        Me.tsbOptions.Text = "Options"
        '
        'chProject
        '
        Me.chProject.Text = "Project"
        Me.chProject.Width = 220
        '
        'chLastConverted
        '
        Me.chLastConverted.Text = "Last Converted"
        Me.chLastConverted.Width = 130
        '
        'chVsVersion
        '
        Me.chVsVersion.Text = "VS Version"
        Me.chVsVersion.Width = 80
        '
        'chVbLines
        '
        Me.chVbLines.Text = "VB Lines"
        Me.chVbLines.Width = 70
        '
        'chCsLines
        '
        Me.chCsLines.Text = "C# Lines"
        Me.chCsLines.Width = 70
        '
        'chNotes
        '
        Me.chNotes.Text = "Notes"
        Me.chNotes.Width = 60
        '
        'chProblems
        '
        Me.chProblems.Text = "Problems"
        Me.chProblems.Width = 70
        '
        'chErrors
        '
        Me.chErrors.Text = "C# Errors"
        Me.chErrors.Width = 70
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbConvertProject, Me.tsbConvertMultipleProjects, Me.tsbSnippetConverter, Me.tsbOptions})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(800, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 428)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(800, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'lblRecentProjects
        '
        Me.lblRecentProjects.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRecentProjects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecentProjects.Location = New System.Drawing.Point(0, 49)
        Me.lblRecentProjects.Name = "lblRecentProjects"
        Me.lblRecentProjects.Padding = New System.Windows.Forms.Padding(3, 6, 0, 0)
        Me.lblRecentProjects.Size = New System.Drawing.Size(800, 26)
        Me.lblRecentProjects.TabIndex = 2
        Me.lblRecentProjects.Text = "Recently Converted Projects (double-click to show the conversion results)"
        '
        'lvRecentProjects
        '
        Me.lvRecentProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chProject, Me.chLastConverted, Me.chVsVersion, Me.chVbLines, Me.chCsLines, Me.chNotes, Me.chProblems, Me.chErrors})
        Me.lvRecentProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvRecentProjects.EvenColor = System.Drawing.Color.GhostWhite
        Me.lvRecentProjects.FullRowSelect = True
        Me.lvRecentProjects.GridLines = True
        Me.lvRecentProjects.HideSelection = False
        Me.lvRecentProjects.Location = New System.Drawing.Point(0, 75)
        Me.lvRecentProjects.MultiSelect = False
        Me.lvRecentProjects.Name = "lvRecentProjects"
        Me.lvRecentProjects.OddColor = System.Drawing.Color.White
        Me.lvRecentProjects.Size = New System.Drawing.Size(800, 353)
        Me.lvRecentProjects.TabIndex = 3
        Me.lvRecentProjects.UseCompatibleStateImageBehavior = False
        Me.lvRecentProjects.View = System.Windows.Forms.View.Details
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.lvRecentProjects)
        Me.Controls.Add(Me.lblRecentProjects)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LorneRex VB.Net to C# Converter"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblRecentProjects As System.Windows.Forms.Label
    Friend WithEvents lvRecentProjects As ReportListView.ReportListView
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertMultipleProjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSnippetConverter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDiagnosticsFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuConversionClient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertWithMultipleComputers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompactDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveDatabaseFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyAccessToSqlServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSwitchToSqlServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSwitchToAccess As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCreateVbtocsClean As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeveloper As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompileVB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLocks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineFixHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEvaluateTargetTypes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUnlock As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBuy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWebsite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbConvertProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbConvertMultipleProjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSnippetConverter As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents chProject As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLastConverted As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVsVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVbLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCsLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents chProblems As System.Windows.Forms.ColumnHeader
    Friend WithEvents chErrors As System.Windows.Forms.ColumnHeader
End Class
