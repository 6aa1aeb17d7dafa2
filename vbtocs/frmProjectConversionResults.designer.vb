Partial Class frmProjectConversionResults
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectConversionResults))
        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim Document2 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim Document3 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer1 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim Document4 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer2 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim Document5 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer3 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim Document6 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer4 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim Document7 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer5 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Me.VbSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage(Me.components)
        Me.CSharpSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage(Me.components)
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.splcMain = New System.Windows.Forms.SplitContainer()
        Me.splcMainTop = New System.Windows.Forms.SplitContainer()
        Me.splcCode = New System.Windows.Forms.SplitContainer()
        Me.seVb = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.lblCSharpCodeHorizontal = New System.Windows.Forms.Label()
        Me.seCSharp = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.pnlVbCSharpLabels = New System.Windows.Forms.Panel()
        Me.tsCS = New System.Windows.Forms.ToolStrip()
        Me.btnSaveCS = New System.Windows.Forms.ToolStripButton()
        Me.btnUndoCS = New System.Windows.Forms.ToolStripButton()
        Me.btnRedoCS = New System.Windows.Forms.ToolStripButton()
        Me.tsVB = New System.Windows.Forms.ToolStrip()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.lblCSharpCode = New System.Windows.Forms.Label()
        Me.lblVbCode = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tvProjectFiles = New System.Windows.Forms.TreeView()
        Me.ilProjectTree = New System.Windows.Forms.ImageList(Me.components)
        Me.tcBottom = New System.Windows.Forms.TabControl()
        Me.tpVbFiles = New System.Windows.Forms.TabPage()
        Me.lvFiles = New ReportListView.ReportListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpProblems = New System.Windows.Forms.TabPage()
        Me.splcProblems = New System.Windows.Forms.SplitContainer()
        Me.lvProblems = New ReportListView.ReportListView()
        Me.chProblemSeverity = New System.Windows.Forms.ColumnHeader()
        Me.chProblemDescription = New System.Windows.Forms.ColumnHeader()
        Me.chProblemFile = New System.Windows.Forms.ColumnHeader()
        Me.chProblemVbLine = New System.Windows.Forms.ColumnHeader()
        Me.cmProblems = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowProblemInCodePanesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProblemDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProblemMarkWorked = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProblemUnmarkWorked = New System.Windows.Forms.ToolStripMenuItem()
        Me.seVbProblem = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.lblProblemTitle = New System.Windows.Forms.Label()
        Me.llProblemShowInCodePanes = New System.Windows.Forms.LinkLabel()
        Me.lblVbCodeProblem = New System.Windows.Forms.Label()
        Me.lblProblemHeader = New System.Windows.Forms.Label()
        Me.llProblemDetails = New System.Windows.Forms.LinkLabel()
        Me.lblProblemDescription = New System.Windows.Forms.Label()
        Me.tpNotes = New System.Windows.Forms.TabPage()
        Me.splcNotes = New System.Windows.Forms.SplitContainer()
        Me.lvNotes = New ReportListView.ReportListView()
        Me.chNoteSeverity = New System.Windows.Forms.ColumnHeader()
        Me.chNoteDescription = New System.Windows.Forms.ColumnHeader()
        Me.chNoteFile = New System.Windows.Forms.ColumnHeader()
        Me.chNoteVbLine = New System.Windows.Forms.ColumnHeader()
        Me.chNoteCsLine = New System.Windows.Forms.ColumnHeader()
        Me.cmNotes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuNoteShowInCodePanes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoteDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotesMarkWorked = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotesUnmarkWorked = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblConversionNoteTitle = New System.Windows.Forms.Label()
        Me.llNoteShowInCodePanes = New System.Windows.Forms.LinkLabel()
        Me.lblCSharpCodeNote = New System.Windows.Forms.Label()
        Me.lblVbCodeNote = New System.Windows.Forms.Label()
        Me.seCSharpNote = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.seVbNote = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.lblNoteHeader = New System.Windows.Forms.Label()
        Me.llNoteDetails = New System.Windows.Forms.LinkLabel()
        Me.lblNoteDescription = New System.Windows.Forms.Label()
        Me.tpErrors = New System.Windows.Forms.TabPage()
        Me.splcErrors = New System.Windows.Forms.SplitContainer()
        Me.lvErrors = New ReportListView.ReportListView()
        Me.chErrorCode = New System.Windows.Forms.ColumnHeader()
        Me.chErrorText = New System.Windows.Forms.ColumnHeader()
        Me.chErrorFileName = New System.Windows.Forms.ColumnHeader()
        Me.chErrorVbLine = New System.Windows.Forms.ColumnHeader()
        Me.chErrorCsLine = New System.Windows.Forms.ColumnHeader()
        Me.cmErrors = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuErrorShowInCodePanes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuErrorDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompilerErrorFixesForThisLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuErrorsMarkWorked = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuErrorsUnmarkWorked = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblCompilerErrorTitle = New System.Windows.Forms.Label()
        Me.llErrorShowInCodePanes = New System.Windows.Forms.LinkLabel()
        Me.lblVbCodeError = New System.Windows.Forms.Label()
        Me.seVbError = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.lblCSharpCodeError = New System.Windows.Forms.Label()
        Me.seCSharpError = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.lblCompilerErrorHeader = New System.Windows.Forms.Label()
        Me.llCompilerErrorDetails = New System.Windows.Forms.LinkLabel()
        Me.lblCompilerErrorDescription = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRecheckProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2003 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2005 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2008 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2010 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2012 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2013 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2015 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2017 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2019 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenVBProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCSharpProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenVBProjectInNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCSharpProjectInNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWindowsExplorerOnProjectFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.IssuesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviousIssue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNextIssue = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCodeLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVbOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVbOnBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVbOnLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVbOnRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVbOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCSharpOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConversionOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilesInProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepProblems = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllIssuesBySeverityReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllIssuesByFileReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProblemsBySeverity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProblemsByType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProblemsByFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepNotes = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNotesBySeverity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotesByType = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotesByFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSepErrors = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCompilerErrorsByErrorCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompilerErrorsByFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteProjectIdFromDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllLineFixesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugConversionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditNoteTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditProblemTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditCompilerErrorTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowMultiLineLambdasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVBCompilerErrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetToActiveProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindCachingIssues = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnCheckProject = New System.Windows.Forms.ToolStripButton()
        Me.btnConvert = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpenVBProject = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenCSharpProject = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCodeLayout = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuVbTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVbBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVbLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVbRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.VBNetOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSeperatorRightCodeLayout = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPreviousIssue = New System.Windows.Forms.ToolStripButton()
        Me.btnNextIssue = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.splcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcMain.Panel1.SuspendLayout()
        Me.splcMain.Panel2.SuspendLayout()
        Me.splcMain.SuspendLayout()
        CType(Me.splcMainTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcMainTop.Panel1.SuspendLayout()
        Me.splcMainTop.Panel2.SuspendLayout()
        Me.splcMainTop.SuspendLayout()
        CType(Me.splcCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcCode.Panel1.SuspendLayout()
        Me.splcCode.Panel2.SuspendLayout()
        Me.splcCode.SuspendLayout()
        Me.pnlVbCSharpLabels.SuspendLayout()
        Me.tsCS.SuspendLayout()
        Me.tsVB.SuspendLayout()
        Me.tcBottom.SuspendLayout()
        Me.tpVbFiles.SuspendLayout()
        Me.tpProblems.SuspendLayout()
        CType(Me.splcProblems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcProblems.Panel1.SuspendLayout()
        Me.splcProblems.Panel2.SuspendLayout()
        Me.splcProblems.SuspendLayout()
        Me.cmProblems.SuspendLayout()
        Me.tpNotes.SuspendLayout()
        CType(Me.splcNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcNotes.Panel1.SuspendLayout()
        Me.splcNotes.Panel2.SuspendLayout()
        Me.splcNotes.SuspendLayout()
        Me.cmNotes.SuspendLayout()
        Me.tpErrors.SuspendLayout()
        CType(Me.splcErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcErrors.Panel1.SuspendLayout()
        Me.splcErrors.Panel2.SuspendLayout()
        Me.splcErrors.SuspendLayout()
        Me.cmErrors.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'VbSyntaxLanguage1
        '
        Me.VbSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'CSharpSyntaxLanguage1
        '
        Me.CSharpSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "wrench.png")
        Me.ImageList3.Images.SetKeyName(1, "")
        Me.ImageList3.Images.SetKeyName(2, "")
        Me.ImageList3.Images.SetKeyName(3, "")
        Me.ImageList3.Images.SetKeyName(4, "")
        Me.ImageList3.Images.SetKeyName(5, "")
        Me.ImageList3.Images.SetKeyName(6, "")
        Me.ImageList3.Images.SetKeyName(7, "")
        Me.ImageList3.Images.SetKeyName(8, "")
        Me.ImageList3.Images.SetKeyName(9, "")
        Me.ImageList3.Images.SetKeyName(10, "")
        Me.ImageList3.Images.SetKeyName(11, "")
        Me.ImageList3.Images.SetKeyName(12, "")
        Me.ImageList3.Images.SetKeyName(13, "")
        Me.ImageList3.Images.SetKeyName(14, "")
        Me.ImageList3.Images.SetKeyName(15, "")
        Me.ImageList3.Images.SetKeyName(16, "")
        Me.ImageList3.Images.SetKeyName(17, "find_again.png")
        Me.ImageList3.Images.SetKeyName(18, "text_code.png")
        Me.ImageList3.Images.SetKeyName(19, "chart.png")
        Me.ImageList3.Images.SetKeyName(20, "table.png")
        Me.ImageList3.Images.SetKeyName(21, "check2.png")
        Me.ImageList3.Images.SetKeyName(22, "wrench.ico")
        Me.ImageList3.Images.SetKeyName(23, "note.ico")
        Me.ImageList3.Images.SetKeyName(24, "warning.ico")
        Me.ImageList3.Images.SetKeyName(25, "disk_blue.ico")
        Me.ImageList3.Images.SetKeyName(26, "step.ico")
        '
        'splcMain
        '
        Me.splcMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splcMain.Location = New System.Drawing.Point(0, 100)
        Me.splcMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splcMain.Name = "splcMain"
        Me.splcMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splcMain.Panel1
        '
        Me.splcMain.Panel1.Controls.Add(Me.splcMainTop)
        '
        'splcMain.Panel2
        '
        Me.splcMain.Panel2.Controls.Add(Me.tcBottom)
        Me.splcMain.Size = New System.Drawing.Size(1473, 966)
        Me.splcMain.SplitterDistance = 598
        Me.splcMain.SplitterWidth = 6
        Me.splcMain.TabIndex = 2
        '
        'splcMainTop
        '
        Me.splcMainTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcMainTop.Location = New System.Drawing.Point(0, 0)
        Me.splcMainTop.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splcMainTop.Name = "splcMainTop"
        '
        'splcMainTop.Panel1
        '
        Me.splcMainTop.Panel1.Controls.Add(Me.splcCode)
        Me.splcMainTop.Panel1.Controls.Add(Me.pnlVbCSharpLabels)
        '
        'splcMainTop.Panel2
        '
        Me.splcMainTop.Panel2.Controls.Add(Me.Label3)
        Me.splcMainTop.Panel2.Controls.Add(Me.tvProjectFiles)
        Me.splcMainTop.Size = New System.Drawing.Size(1473, 598)
        Me.splcMainTop.SplitterDistance = 1111
        Me.splcMainTop.SplitterWidth = 6
        Me.splcMainTop.TabIndex = 0
        '
        'splcCode
        '
        Me.splcCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcCode.Location = New System.Drawing.Point(0, 45)
        Me.splcCode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splcCode.Name = "splcCode"
        '
        'splcCode.Panel1
        '
        Me.splcCode.Panel1.Controls.Add(Me.seVb)
        '
        'splcCode.Panel2
        '
        Me.splcCode.Panel2.Controls.Add(Me.lblCSharpCodeHorizontal)
        Me.splcCode.Panel2.Controls.Add(Me.seCSharp)
        Me.splcCode.Size = New System.Drawing.Size(1111, 553)
        Me.splcCode.SplitterDistance = 544
        Me.splcCode.SplitterWidth = 6
        Me.splcCode.TabIndex = 1
        '
        'seVb
        '
        Me.seVb.Dock = System.Windows.Forms.DockStyle.Fill
        Document1.Language = Me.VbSyntaxLanguage1
        Document1.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Me.seVb.Document = Document1
        Me.seVb.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVb.IndicatorMarginVisible = False
        Me.seVb.LineNumberMarginVisible = True
        Me.seVb.Location = New System.Drawing.Point(0, 0)
        Me.seVb.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seVb.Name = "seVb"
        Me.seVb.Size = New System.Drawing.Size(544, 553)
        Me.seVb.TabIndex = 1
        '
        'lblCSharpCodeHorizontal
        '
        Me.lblCSharpCodeHorizontal.AutoSize = True
        Me.lblCSharpCodeHorizontal.Location = New System.Drawing.Point(4, 5)
        Me.lblCSharpCodeHorizontal.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCSharpCodeHorizontal.Name = "lblCSharpCodeHorizontal"
        Me.lblCSharpCodeHorizontal.Size = New System.Drawing.Size(71, 20)
        Me.lblCSharpCodeHorizontal.TabIndex = 2
        Me.lblCSharpCodeHorizontal.Text = "C# Code"
        Me.lblCSharpCodeHorizontal.Visible = False
        '
        'seCSharp
        '
        Me.seCSharp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Document2.Language = Me.CSharpSyntaxLanguage1
        Document2.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Me.seCSharp.Document = Document2
        Me.seCSharp.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seCSharp.IndicatorMarginVisible = False
        Me.seCSharp.LineNumberMarginVisible = True
        Me.seCSharp.Location = New System.Drawing.Point(0, 0)
        Me.seCSharp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seCSharp.Name = "seCSharp"
        Me.seCSharp.Size = New System.Drawing.Size(538, 553)
        Me.seCSharp.TabIndex = 2
        '
        'pnlVbCSharpLabels
        '
        Me.pnlVbCSharpLabels.Controls.Add(Me.tsCS)
        Me.pnlVbCSharpLabels.Controls.Add(Me.tsVB)
        Me.pnlVbCSharpLabels.Controls.Add(Me.lblCSharpCode)
        Me.pnlVbCSharpLabels.Controls.Add(Me.lblVbCode)
        Me.pnlVbCSharpLabels.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVbCSharpLabels.Location = New System.Drawing.Point(0, 0)
        Me.pnlVbCSharpLabels.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlVbCSharpLabels.Name = "pnlVbCSharpLabels"
        Me.pnlVbCSharpLabels.Size = New System.Drawing.Size(1111, 45)
        Me.pnlVbCSharpLabels.TabIndex = 0
        '
        'tsCS
        '
        Me.tsCS.Dock = System.Windows.Forms.DockStyle.None
        Me.tsCS.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsCS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSaveCS, Me.btnUndoCS, Me.btnRedoCS})
        Me.tsCS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsCS.Location = New System.Drawing.Point(606, 5)
        Me.tsCS.Name = "tsCS"
        Me.tsCS.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.tsCS.Size = New System.Drawing.Size(105, 33)
        Me.tsCS.TabIndex = 6
        '
        'btnSaveCS
        '
        Me.btnSaveCS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveCS.Enabled = False
        Me.btnSaveCS.Image = My.Resources.Resources.disk_blue
        Me.btnSaveCS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveCS.Name = "btnSaveCS"
        Me.btnSaveCS.Size = New System.Drawing.Size(34, 28)
        Me.btnSaveCS.Text = "Save C# File (Ctrl+S)"
        '
        'btnUndoCS
        '
        Me.btnUndoCS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndoCS.Enabled = False
        Me.btnUndoCS.Image = CType(resources.GetObject("btnUndoCS.Image"), System.Drawing.Image)
        Me.btnUndoCS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndoCS.Name = "btnUndoCS"
        Me.btnUndoCS.Size = New System.Drawing.Size(34, 28)
        Me.btnUndoCS.Text = "Undo (Ctrl+Z)"
        '
        'btnRedoCS
        '
        Me.btnRedoCS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedoCS.Enabled = False
        Me.btnRedoCS.Image = CType(resources.GetObject("btnRedoCS.Image"), System.Drawing.Image)
        Me.btnRedoCS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedoCS.Name = "btnRedoCS"
        Me.btnRedoCS.Size = New System.Drawing.Size(34, 28)
        Me.btnRedoCS.Text = "Redo (Ctrl+Y)"
        '
        'tsVB
        '
        Me.tsVB.Dock = System.Windows.Forms.DockStyle.None
        Me.tsVB.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsVB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.btnUndo, Me.btnRedo})
        Me.tsVB.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsVB.Location = New System.Drawing.Point(204, 5)
        Me.tsVB.Name = "tsVB"
        Me.tsVB.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.tsVB.Size = New System.Drawing.Size(105, 33)
        Me.tsVB.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Enabled = False
        Me.btnSave.Image = My.Resources.Resources.disk_blue
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(34, 28)
        Me.btnSave.Text = "Save VB File (Ctrl+S)"
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Enabled = False
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(34, 28)
        Me.btnUndo.Text = "Undo (Ctrl+Z)"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Enabled = False
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(34, 28)
        Me.btnRedo.Text = "Redo (Ctrl+Y)"
        '
        'lblCSharpCode
        '
        Me.lblCSharpCode.AutoSize = True
        Me.lblCSharpCode.Location = New System.Drawing.Point(514, 8)
        Me.lblCSharpCode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCSharpCode.Name = "lblCSharpCode"
        Me.lblCSharpCode.Size = New System.Drawing.Size(71, 20)
        Me.lblCSharpCode.TabIndex = 1
        Me.lblCSharpCode.Text = "C# Code"
        '
        'lblVbCode
        '
        Me.lblVbCode.AutoSize = True
        Me.lblVbCode.Location = New System.Drawing.Point(4, 11)
        Me.lblVbCode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVbCode.Name = "lblVbCode"
        Me.lblVbCode.Size = New System.Drawing.Size(102, 20)
        Me.lblVbCode.TabIndex = 0
        Me.lblVbCode.Text = "VB.Net Code"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 9)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Project Explorer"
        '
        'tvProjectFiles
        '
        Me.tvProjectFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvProjectFiles.ImageIndex = 0
        Me.tvProjectFiles.ImageList = Me.ilProjectTree
        Me.tvProjectFiles.Location = New System.Drawing.Point(3, 34)
        Me.tvProjectFiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tvProjectFiles.Name = "tvProjectFiles"
        Me.tvProjectFiles.SelectedImageIndex = 0
        Me.tvProjectFiles.Size = New System.Drawing.Size(338, 558)
        Me.tvProjectFiles.TabIndex = 3
        '
        'ilProjectTree
        '
        Me.ilProjectTree.ImageStream = CType(resources.GetObject("ilProjectTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilProjectTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ilProjectTree.Images.SetKeyName(0, "FOLDER02.ICO")
        Me.ilProjectTree.Images.SetKeyName(1, "FOLDER01.ICO")
        Me.ilProjectTree.Images.SetKeyName(2, "warning.ico")
        Me.ilProjectTree.Images.SetKeyName(3, "note_pinned.ico")
        Me.ilProjectTree.Images.SetKeyName(4, "wrench.ico")
        Me.ilProjectTree.Images.SetKeyName(5, "bullet_ball_glass_red.ico")
        Me.ilProjectTree.Images.SetKeyName(6, "bullet_ball_glass_yellow.ico")
        Me.ilProjectTree.Images.SetKeyName(7, "bullet_ball_green.ico")
        Me.ilProjectTree.Images.SetKeyName(8, "EXCLAMATION.ico")
        '
        'tcBottom
        '
        Me.tcBottom.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tcBottom.Controls.Add(Me.tpVbFiles)
        Me.tcBottom.Controls.Add(Me.tpProblems)
        Me.tcBottom.Controls.Add(Me.tpNotes)
        Me.tcBottom.Controls.Add(Me.tpErrors)
        Me.tcBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcBottom.ImageList = Me.ilProjectTree
        Me.tcBottom.Location = New System.Drawing.Point(0, 0)
        Me.tcBottom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tcBottom.Name = "tcBottom"
        Me.tcBottom.SelectedIndex = 0
        Me.tcBottom.Size = New System.Drawing.Size(1473, 362)
        Me.tcBottom.TabIndex = 4
        '
        'tpVbFiles
        '
        Me.tpVbFiles.Controls.Add(Me.lvFiles)
        Me.tpVbFiles.Location = New System.Drawing.Point(4, 4)
        Me.tpVbFiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tpVbFiles.Name = "tpVbFiles"
        Me.tpVbFiles.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tpVbFiles.Size = New System.Drawing.Size(1465, 329)
        Me.tpVbFiles.TabIndex = 0
        Me.tpVbFiles.Text = "VB Files"
        Me.tpVbFiles.UseVisualStyleBackColor = True
        '
        'lvFiles
        '
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.lvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFiles.EvenColor = System.Drawing.Color.White
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.GridLines = True
        Me.lvFiles.HideSelection = False
        Me.lvFiles.Location = New System.Drawing.Point(4, 5)
        Me.lvFiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.OddColor = System.Drawing.Color.White
        Me.lvFiles.Size = New System.Drawing.Size(1457, 319)
        Me.lvFiles.SmallImageList = Me.ilProjectTree
        Me.lvFiles.TabIndex = 0
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "VB File Name"
        Me.ColumnHeader1.Width = 250
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "VB Lines"
        Me.ColumnHeader2.Width = 66
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "C# Lines"
        Me.ColumnHeader3.Width = 67
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Potential Problems"
        Me.ColumnHeader4.Width = 102
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Conversion Notes"
        Me.ColumnHeader5.Width = 102
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "C# Lines w/Compiler Errors"
        Me.ColumnHeader6.Width = 146
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Pct Accurate"
        Me.ColumnHeader7.Width = 102
        '
        'tpProblems
        '
        Me.tpProblems.Controls.Add(Me.splcProblems)
        Me.tpProblems.ImageIndex = 2
        Me.tpProblems.Location = New System.Drawing.Point(4, 4)
        Me.tpProblems.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tpProblems.Name = "tpProblems"
        Me.tpProblems.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tpProblems.Size = New System.Drawing.Size(1465, 329)
        Me.tpProblems.TabIndex = 1
        Me.tpProblems.Text = "Potential Problems"
        Me.tpProblems.UseVisualStyleBackColor = True
        '
        'splcProblems
        '
        Me.splcProblems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcProblems.Location = New System.Drawing.Point(4, 5)
        Me.splcProblems.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splcProblems.Name = "splcProblems"
        '
        'splcProblems.Panel1
        '
        Me.splcProblems.Panel1.Controls.Add(Me.lvProblems)
        '
        'splcProblems.Panel2
        '
        Me.splcProblems.Panel2.AutoScroll = True
        Me.splcProblems.Panel2.Controls.Add(Me.seVbProblem)
        Me.splcProblems.Panel2.Controls.Add(Me.lblProblemTitle)
        Me.splcProblems.Panel2.Controls.Add(Me.llProblemShowInCodePanes)
        Me.splcProblems.Panel2.Controls.Add(Me.lblVbCodeProblem)
        Me.splcProblems.Panel2.Controls.Add(Me.lblProblemHeader)
        Me.splcProblems.Panel2.Controls.Add(Me.llProblemDetails)
        Me.splcProblems.Panel2.Controls.Add(Me.lblProblemDescription)
        Me.splcProblems.Size = New System.Drawing.Size(1457, 319)
        Me.splcProblems.SplitterDistance = 823
        Me.splcProblems.SplitterWidth = 6
        Me.splcProblems.TabIndex = 2
        '
        'lvProblems
        '
        Me.lvProblems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chProblemSeverity, Me.chProblemDescription, Me.chProblemFile, Me.chProblemVbLine})
        Me.lvProblems.ContextMenuStrip = Me.cmProblems
        Me.lvProblems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvProblems.EvenColor = System.Drawing.Color.White
        Me.lvProblems.FullRowSelect = True
        Me.lvProblems.GridLines = True
        Me.lvProblems.HideSelection = False
        Me.lvProblems.Location = New System.Drawing.Point(0, 0)
        Me.lvProblems.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lvProblems.MultiSelect = False
        Me.lvProblems.Name = "lvProblems"
        Me.lvProblems.OddColor = System.Drawing.Color.White
        Me.lvProblems.Size = New System.Drawing.Size(823, 319)
        Me.lvProblems.SmallImageList = Me.ilProjectTree
        Me.lvProblems.TabIndex = 1
        Me.lvProblems.UseCompatibleStateImageBehavior = False
        Me.lvProblems.View = System.Windows.Forms.View.Details
        '
        'chProblemSeverity
        '
        Me.chProblemSeverity.Text = "Severity"
        Me.chProblemSeverity.Width = 81
        '
        'chProblemDescription
        '
        Me.chProblemDescription.Text = "Description"
        Me.chProblemDescription.Width = 214
        '
        'chProblemFile
        '
        Me.chProblemFile.Text = "File"
        Me.chProblemFile.Width = 152
        '
        'chProblemVbLine
        '
        Me.chProblemVbLine.Text = "VB Line "
        '
        'cmProblems
        '
        Me.cmProblems.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmProblems.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowProblemInCodePanesToolStripMenuItem, Me.ProblemDetailsToolStripMenuItem, Me.ToolStripSeparator13, Me.mnuProblemMarkWorked, Me.mnuProblemUnmarkWorked})
        Me.cmProblems.Name = "cmProblems"
        Me.cmProblems.Size = New System.Drawing.Size(245, 138)
        '
        'ShowProblemInCodePanesToolStripMenuItem
        '
        Me.ShowProblemInCodePanesToolStripMenuItem.Name = "ShowProblemInCodePanesToolStripMenuItem"
        Me.ShowProblemInCodePanesToolStripMenuItem.Size = New System.Drawing.Size(244, 32)
        Me.ShowProblemInCodePanesToolStripMenuItem.Text = "Show in Code Panes"
        '
        'ProblemDetailsToolStripMenuItem
        '
        Me.ProblemDetailsToolStripMenuItem.Name = "ProblemDetailsToolStripMenuItem"
        Me.ProblemDetailsToolStripMenuItem.Size = New System.Drawing.Size(244, 32)
        Me.ProblemDetailsToolStripMenuItem.Text = "Details..."
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(241, 6)
        '
        'mnuProblemMarkWorked
        '
        Me.mnuProblemMarkWorked.Name = "mnuProblemMarkWorked"
        Me.mnuProblemMarkWorked.Size = New System.Drawing.Size(244, 32)
        Me.mnuProblemMarkWorked.Text = "Mark as Worked"
        '
        'mnuProblemUnmarkWorked
        '
        Me.mnuProblemUnmarkWorked.Name = "mnuProblemUnmarkWorked"
        Me.mnuProblemUnmarkWorked.Size = New System.Drawing.Size(244, 32)
        Me.mnuProblemUnmarkWorked.Text = "Unmark as Worked"
        '
        'seVbProblem
        '
        Me.seVbProblem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.seVbProblem.AutoScroll = True
        Document3.Language = Me.VbSyntaxLanguage1
        Document3.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document3.ReadOnly = True
        Me.seVbProblem.Document = Document3
        Me.seVbProblem.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVbProblem.IndicatorMarginVisible = False
        Me.seVbProblem.LineNumberMarginFont = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVbProblem.LineNumberMarginVisible = True
        Me.seVbProblem.LineNumberMarginWidth = 30
        Me.seVbProblem.Location = New System.Drawing.Point(12, 191)
        Me.seVbProblem.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seVbProblem.Name = "seVbProblem"
        VisualStudio2005SyntaxEditorRenderer1.ResetAllPropertiesOnSystemColorChange = False
        Me.seVbProblem.Renderer = VisualStudio2005SyntaxEditorRenderer1
        Me.seVbProblem.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.Both
        Me.seVbProblem.Size = New System.Drawing.Size(20, 60)
        Me.seVbProblem.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seVbProblem.TabIndex = 68
        Me.seVbProblem.Visible = False
        Me.seVbProblem.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'lblProblemTitle
        '
        Me.lblProblemTitle.BackColor = System.Drawing.Color.LightYellow
        Me.lblProblemTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblProblemTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProblemTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProblemTitle.ImageList = Me.ilProjectTree
        Me.lblProblemTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblProblemTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProblemTitle.Name = "lblProblemTitle"
        Me.lblProblemTitle.Size = New System.Drawing.Size(628, 37)
        Me.lblProblemTitle.TabIndex = 79
        Me.lblProblemTitle.Text = "Potential Conversion Problem "
        Me.lblProblemTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llProblemShowInCodePanes
        '
        Me.llProblemShowInCodePanes.AutoSize = True
        Me.llProblemShowInCodePanes.Location = New System.Drawing.Point(8, 295)
        Me.llProblemShowInCodePanes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llProblemShowInCodePanes.Name = "llProblemShowInCodePanes"
        Me.llProblemShowInCodePanes.Size = New System.Drawing.Size(156, 20)
        Me.llProblemShowInCodePanes.TabIndex = 78
        Me.llProblemShowInCodePanes.TabStop = True
        Me.llProblemShowInCodePanes.Text = "Show in Code Panes"
        Me.llProblemShowInCodePanes.Visible = False
        '
        'lblVbCodeProblem
        '
        Me.lblVbCodeProblem.AutoSize = True
        Me.lblVbCodeProblem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVbCodeProblem.Location = New System.Drawing.Point(15, 162)
        Me.lblVbCodeProblem.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVbCodeProblem.Name = "lblVbCodeProblem"
        Me.lblVbCodeProblem.Size = New System.Drawing.Size(106, 20)
        Me.lblVbCodeProblem.TabIndex = 70
        Me.lblVbCodeProblem.Text = "VB.Net Code"
        Me.lblVbCodeProblem.Visible = False
        '
        'lblProblemHeader
        '
        Me.lblProblemHeader.AutoSize = True
        Me.lblProblemHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProblemHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProblemHeader.ImageIndex = 6
        Me.lblProblemHeader.ImageList = Me.ilProjectTree
        Me.lblProblemHeader.Location = New System.Drawing.Point(8, 43)
        Me.lblProblemHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProblemHeader.Name = "lblProblemHeader"
        Me.lblProblemHeader.Size = New System.Drawing.Size(194, 20)
        Me.lblProblemHeader.TabIndex = 2
        Me.lblProblemHeader.Text = "     Potential Problem "
        Me.lblProblemHeader.Visible = False
        '
        'llProblemDetails
        '
        Me.llProblemDetails.AutoSize = True
        Me.llProblemDetails.Location = New System.Drawing.Point(176, 295)
        Me.llProblemDetails.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llProblemDetails.Name = "llProblemDetails"
        Me.llProblemDetails.Size = New System.Drawing.Size(70, 20)
        Me.llProblemDetails.TabIndex = 1
        Me.llProblemDetails.TabStop = True
        Me.llProblemDetails.Text = "Details..."
        Me.llProblemDetails.Visible = False
        '
        'lblProblemDescription
        '
        Me.lblProblemDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProblemDescription.Location = New System.Drawing.Point(8, 71)
        Me.lblProblemDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblProblemDescription.Name = "lblProblemDescription"
        Me.lblProblemDescription.Size = New System.Drawing.Size(20, 97)
        Me.lblProblemDescription.TabIndex = 0
        Me.lblProblemDescription.Text = "Problem Description"
        Me.lblProblemDescription.Visible = False
        '
        'tpNotes
        '
        Me.tpNotes.Controls.Add(Me.splcNotes)
        Me.tpNotes.ImageIndex = 3
        Me.tpNotes.Location = New System.Drawing.Point(4, 4)
        Me.tpNotes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tpNotes.Name = "tpNotes"
        Me.tpNotes.Size = New System.Drawing.Size(1465, 329)
        Me.tpNotes.TabIndex = 2
        Me.tpNotes.Text = "Conversion Notes"
        Me.tpNotes.UseVisualStyleBackColor = True
        '
        'splcNotes
        '
        Me.splcNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcNotes.Location = New System.Drawing.Point(0, 0)
        Me.splcNotes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splcNotes.Name = "splcNotes"
        '
        'splcNotes.Panel1
        '
        Me.splcNotes.Panel1.Controls.Add(Me.lvNotes)
        '
        'splcNotes.Panel2
        '
        Me.splcNotes.Panel2.AutoScroll = True
        Me.splcNotes.Panel2.Controls.Add(Me.lblConversionNoteTitle)
        Me.splcNotes.Panel2.Controls.Add(Me.llNoteShowInCodePanes)
        Me.splcNotes.Panel2.Controls.Add(Me.lblCSharpCodeNote)
        Me.splcNotes.Panel2.Controls.Add(Me.lblVbCodeNote)
        Me.splcNotes.Panel2.Controls.Add(Me.seCSharpNote)
        Me.splcNotes.Panel2.Controls.Add(Me.seVbNote)
        Me.splcNotes.Panel2.Controls.Add(Me.lblNoteHeader)
        Me.splcNotes.Panel2.Controls.Add(Me.llNoteDetails)
        Me.splcNotes.Panel2.Controls.Add(Me.lblNoteDescription)
        Me.splcNotes.Size = New System.Drawing.Size(1465, 329)
        Me.splcNotes.SplitterDistance = 869
        Me.splcNotes.SplitterWidth = 6
        Me.splcNotes.TabIndex = 3
        '
        'lvNotes
        '
        Me.lvNotes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chNoteSeverity, Me.chNoteDescription, Me.chNoteFile, Me.chNoteVbLine, Me.chNoteCsLine})
        Me.lvNotes.ContextMenuStrip = Me.cmNotes
        Me.lvNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvNotes.EvenColor = System.Drawing.Color.White
        Me.lvNotes.FullRowSelect = True
        Me.lvNotes.GridLines = True
        Me.lvNotes.HideSelection = False
        Me.lvNotes.Location = New System.Drawing.Point(0, 0)
        Me.lvNotes.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lvNotes.MultiSelect = False
        Me.lvNotes.Name = "lvNotes"
        Me.lvNotes.OddColor = System.Drawing.Color.White
        Me.lvNotes.Size = New System.Drawing.Size(869, 329)
        Me.lvNotes.SmallImageList = Me.ilProjectTree
        Me.lvNotes.TabIndex = 2
        Me.lvNotes.UseCompatibleStateImageBehavior = False
        Me.lvNotes.View = System.Windows.Forms.View.Details
        '
        'chNoteSeverity
        '
        Me.chNoteSeverity.Text = "Severity"
        Me.chNoteSeverity.Width = 78
        '
        'chNoteDescription
        '
        Me.chNoteDescription.Text = "Description"
        Me.chNoteDescription.Width = 214
        '
        'chNoteFile
        '
        Me.chNoteFile.Text = "File"
        Me.chNoteFile.Width = 152
        '
        'chNoteVbLine
        '
        Me.chNoteVbLine.Text = "VB Line "
        '
        'chNoteCsLine
        '
        Me.chNoteCsLine.Text = "C# Line"
        '
        'cmNotes
        '
        Me.cmNotes.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmNotes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNoteShowInCodePanes, Me.mnuNoteDetails, Me.ToolStripSeparator14, Me.mnuNotesMarkWorked, Me.mnuNotesUnmarkWorked})
        Me.cmNotes.Name = "cmProblems"
        Me.cmNotes.Size = New System.Drawing.Size(245, 138)
        '
        'mnuNoteShowInCodePanes
        '
        Me.mnuNoteShowInCodePanes.Name = "mnuNoteShowInCodePanes"
        Me.mnuNoteShowInCodePanes.Size = New System.Drawing.Size(244, 32)
        Me.mnuNoteShowInCodePanes.Text = "Show in Code Panes"
        '
        'mnuNoteDetails
        '
        Me.mnuNoteDetails.Name = "mnuNoteDetails"
        Me.mnuNoteDetails.Size = New System.Drawing.Size(244, 32)
        Me.mnuNoteDetails.Text = "Details..."
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(241, 6)
        '
        'mnuNotesMarkWorked
        '
        Me.mnuNotesMarkWorked.Name = "mnuNotesMarkWorked"
        Me.mnuNotesMarkWorked.Size = New System.Drawing.Size(244, 32)
        Me.mnuNotesMarkWorked.Text = "Mark as Worked"
        '
        'mnuNotesUnmarkWorked
        '
        Me.mnuNotesUnmarkWorked.Name = "mnuNotesUnmarkWorked"
        Me.mnuNotesUnmarkWorked.Size = New System.Drawing.Size(244, 32)
        Me.mnuNotesUnmarkWorked.Text = "Unmark as Worked"
        '
        'lblConversionNoteTitle
        '
        Me.lblConversionNoteTitle.BackColor = System.Drawing.Color.LightYellow
        Me.lblConversionNoteTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblConversionNoteTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConversionNoteTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblConversionNoteTitle.ImageList = Me.ilProjectTree
        Me.lblConversionNoteTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblConversionNoteTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblConversionNoteTitle.Name = "lblConversionNoteTitle"
        Me.lblConversionNoteTitle.Size = New System.Drawing.Size(590, 37)
        Me.lblConversionNoteTitle.TabIndex = 80
        Me.lblConversionNoteTitle.Text = "Conversion Note"
        Me.lblConversionNoteTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llNoteShowInCodePanes
        '
        Me.llNoteShowInCodePanes.AutoSize = True
        Me.llNoteShowInCodePanes.Location = New System.Drawing.Point(15, 300)
        Me.llNoteShowInCodePanes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llNoteShowInCodePanes.Name = "llNoteShowInCodePanes"
        Me.llNoteShowInCodePanes.Size = New System.Drawing.Size(156, 20)
        Me.llNoteShowInCodePanes.TabIndex = 77
        Me.llNoteShowInCodePanes.TabStop = True
        Me.llNoteShowInCodePanes.Text = "Show in Code Panes"
        Me.llNoteShowInCodePanes.Visible = False
        '
        'lblCSharpCodeNote
        '
        Me.lblCSharpCodeNote.AutoSize = True
        Me.lblCSharpCodeNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSharpCodeNote.Location = New System.Drawing.Point(147, 140)
        Me.lblCSharpCodeNote.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCSharpCodeNote.Name = "lblCSharpCodeNote"
        Me.lblCSharpCodeNote.Size = New System.Drawing.Size(74, 20)
        Me.lblCSharpCodeNote.TabIndex = 72
        Me.lblCSharpCodeNote.Text = "C# Code"
        Me.lblCSharpCodeNote.Visible = False
        '
        'lblVbCodeNote
        '
        Me.lblVbCodeNote.AutoSize = True
        Me.lblVbCodeNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVbCodeNote.Location = New System.Drawing.Point(15, 140)
        Me.lblVbCodeNote.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVbCodeNote.Name = "lblVbCodeNote"
        Me.lblVbCodeNote.Size = New System.Drawing.Size(106, 20)
        Me.lblVbCodeNote.TabIndex = 71
        Me.lblVbCodeNote.Text = "VB.Net Code"
        Me.lblVbCodeNote.Visible = False
        '
        'seCSharpNote
        '
        Me.seCSharpNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.seCSharpNote.AutoScroll = True
        Document4.Language = Me.CSharpSyntaxLanguage1
        Document4.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document4.ReadOnly = True
        Me.seCSharpNote.Document = Document4
        Me.seCSharpNote.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seCSharpNote.IndicatorMarginVisible = False
        Me.seCSharpNote.LineNumberMarginFont = New System.Drawing.Font("Courier New", 8.0!)
        Me.seCSharpNote.LineNumberMarginVisible = True
        Me.seCSharpNote.LineNumberMarginWidth = 30
        Me.seCSharpNote.Location = New System.Drawing.Point(12, 235)
        Me.seCSharpNote.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seCSharpNote.Name = "seCSharpNote"
        VisualStudio2005SyntaxEditorRenderer2.ResetAllPropertiesOnSystemColorChange = False
        Me.seCSharpNote.Renderer = VisualStudio2005SyntaxEditorRenderer2
        Me.seCSharpNote.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.Both
        Me.seCSharpNote.Size = New System.Drawing.Size(316, 60)
        Me.seCSharpNote.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seCSharpNote.TabIndex = 70
        Me.seCSharpNote.Visible = False
        Me.seCSharpNote.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'seVbNote
        '
        Me.seVbNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.seVbNote.AutoScroll = True
        Document5.Language = Me.VbSyntaxLanguage1
        Document5.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document5.ReadOnly = True
        Me.seVbNote.Document = Document5
        Me.seVbNote.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVbNote.IndicatorMarginVisible = False
        Me.seVbNote.LineNumberMarginFont = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVbNote.LineNumberMarginVisible = True
        Me.seVbNote.LineNumberMarginWidth = 30
        Me.seVbNote.Location = New System.Drawing.Point(12, 169)
        Me.seVbNote.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seVbNote.Name = "seVbNote"
        VisualStudio2005SyntaxEditorRenderer3.ResetAllPropertiesOnSystemColorChange = False
        Me.seVbNote.Renderer = VisualStudio2005SyntaxEditorRenderer3
        Me.seVbNote.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.Both
        Me.seVbNote.Size = New System.Drawing.Size(316, 60)
        Me.seVbNote.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seVbNote.TabIndex = 69
        Me.seVbNote.Visible = False
        Me.seVbNote.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'lblNoteHeader
        '
        Me.lblNoteHeader.AutoSize = True
        Me.lblNoteHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoteHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNoteHeader.ImageIndex = 6
        Me.lblNoteHeader.ImageList = Me.ilProjectTree
        Me.lblNoteHeader.Location = New System.Drawing.Point(8, 43)
        Me.lblNoteHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNoteHeader.Name = "lblNoteHeader"
        Me.lblNoteHeader.Size = New System.Drawing.Size(178, 20)
        Me.lblNoteHeader.TabIndex = 5
        Me.lblNoteHeader.Text = "     Conversion Note"
        Me.lblNoteHeader.Visible = False
        '
        'llNoteDetails
        '
        Me.llNoteDetails.AutoSize = True
        Me.llNoteDetails.Location = New System.Drawing.Point(183, 300)
        Me.llNoteDetails.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llNoteDetails.Name = "llNoteDetails"
        Me.llNoteDetails.Size = New System.Drawing.Size(70, 20)
        Me.llNoteDetails.TabIndex = 4
        Me.llNoteDetails.TabStop = True
        Me.llNoteDetails.Text = "Details..."
        Me.llNoteDetails.Visible = False
        '
        'lblNoteDescription
        '
        Me.lblNoteDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoteDescription.Location = New System.Drawing.Point(8, 72)
        Me.lblNoteDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNoteDescription.Name = "lblNoteDescription"
        Me.lblNoteDescription.Size = New System.Drawing.Size(358, 68)
        Me.lblNoteDescription.TabIndex = 3
        Me.lblNoteDescription.Text = "Note Description"
        Me.lblNoteDescription.Visible = False
        '
        'tpErrors
        '
        Me.tpErrors.Controls.Add(Me.splcErrors)
        Me.tpErrors.ImageIndex = 4
        Me.tpErrors.Location = New System.Drawing.Point(4, 4)
        Me.tpErrors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tpErrors.Name = "tpErrors"
        Me.tpErrors.Size = New System.Drawing.Size(1465, 329)
        Me.tpErrors.TabIndex = 3
        Me.tpErrors.Text = "C# Compiler Errors"
        Me.tpErrors.UseVisualStyleBackColor = True
        '
        'splcErrors
        '
        Me.splcErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcErrors.Location = New System.Drawing.Point(0, 0)
        Me.splcErrors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.splcErrors.Name = "splcErrors"
        '
        'splcErrors.Panel1
        '
        Me.splcErrors.Panel1.Controls.Add(Me.lvErrors)
        '
        'splcErrors.Panel2
        '
        Me.splcErrors.Panel2.AutoScroll = True
        Me.splcErrors.Panel2.Controls.Add(Me.lblCompilerErrorTitle)
        Me.splcErrors.Panel2.Controls.Add(Me.llErrorShowInCodePanes)
        Me.splcErrors.Panel2.Controls.Add(Me.lblVbCodeError)
        Me.splcErrors.Panel2.Controls.Add(Me.seVbError)
        Me.splcErrors.Panel2.Controls.Add(Me.lblCSharpCodeError)
        Me.splcErrors.Panel2.Controls.Add(Me.seCSharpError)
        Me.splcErrors.Panel2.Controls.Add(Me.lblCompilerErrorHeader)
        Me.splcErrors.Panel2.Controls.Add(Me.llCompilerErrorDetails)
        Me.splcErrors.Panel2.Controls.Add(Me.lblCompilerErrorDescription)
        Me.splcErrors.Size = New System.Drawing.Size(1465, 329)
        Me.splcErrors.SplitterDistance = 912
        Me.splcErrors.SplitterWidth = 6
        Me.splcErrors.TabIndex = 2
        '
        'lvErrors
        '
        Me.lvErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chErrorCode, Me.chErrorText, Me.chErrorFileName, Me.chErrorVbLine, Me.chErrorCsLine})
        Me.lvErrors.ContextMenuStrip = Me.cmErrors
        Me.lvErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvErrors.EvenColor = System.Drawing.Color.White
        Me.lvErrors.FullRowSelect = True
        Me.lvErrors.GridLines = True
        Me.lvErrors.HideSelection = False
        Me.lvErrors.Location = New System.Drawing.Point(0, 0)
        Me.lvErrors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lvErrors.MultiSelect = False
        Me.lvErrors.Name = "lvErrors"
        Me.lvErrors.OddColor = System.Drawing.Color.White
        Me.lvErrors.Size = New System.Drawing.Size(912, 329)
        Me.lvErrors.SmallImageList = Me.ilProjectTree
        Me.lvErrors.TabIndex = 1
        Me.lvErrors.UseCompatibleStateImageBehavior = False
        Me.lvErrors.View = System.Windows.Forms.View.Details
        '
        'chErrorCode
        '
        Me.chErrorCode.Text = "Error Code"
        Me.chErrorCode.Width = 71
        '
        'chErrorText
        '
        Me.chErrorText.Text = "Error Text"
        Me.chErrorText.Width = 197
        '
        'chErrorFileName
        '
        Me.chErrorFileName.Text = "File Name"
        Me.chErrorFileName.Width = 138
        '
        'chErrorVbLine
        '
        Me.chErrorVbLine.Text = "VB Line"
        '
        'chErrorCsLine
        '
        Me.chErrorCsLine.Text = "C# Line"
        '
        'cmErrors
        '
        Me.cmErrors.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmErrors.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuErrorShowInCodePanes, Me.mnuErrorDetails, Me.CompilerErrorFixesForThisLineToolStripMenuItem, Me.ToolStripSeparator15, Me.mnuErrorsMarkWorked, Me.mnuErrorsUnmarkWorked})
        Me.cmErrors.Name = "cmProblems"
        Me.cmErrors.Size = New System.Drawing.Size(352, 170)
        '
        'mnuErrorShowInCodePanes
        '
        Me.mnuErrorShowInCodePanes.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.mnuErrorShowInCodePanes.Name = "mnuErrorShowInCodePanes"
        Me.mnuErrorShowInCodePanes.Size = New System.Drawing.Size(351, 32)
        Me.mnuErrorShowInCodePanes.Text = "Show in Code Panes"
        '
        'mnuErrorDetails
        '
        Me.mnuErrorDetails.Name = "mnuErrorDetails"
        Me.mnuErrorDetails.Size = New System.Drawing.Size(351, 32)
        Me.mnuErrorDetails.Text = "Details..."
        '
        'CompilerErrorFixesForThisLineToolStripMenuItem
        '
        Me.CompilerErrorFixesForThisLineToolStripMenuItem.Name = "CompilerErrorFixesForThisLineToolStripMenuItem"
        Me.CompilerErrorFixesForThisLineToolStripMenuItem.Size = New System.Drawing.Size(351, 32)
        Me.CompilerErrorFixesForThisLineToolStripMenuItem.Text = "Compiler Error Fixes for this Line..."
        Me.CompilerErrorFixesForThisLineToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(348, 6)
        '
        'mnuErrorsMarkWorked
        '
        Me.mnuErrorsMarkWorked.Name = "mnuErrorsMarkWorked"
        Me.mnuErrorsMarkWorked.Size = New System.Drawing.Size(351, 32)
        Me.mnuErrorsMarkWorked.Text = "Mark as Worked"
        '
        'mnuErrorsUnmarkWorked
        '
        Me.mnuErrorsUnmarkWorked.Name = "mnuErrorsUnmarkWorked"
        Me.mnuErrorsUnmarkWorked.Size = New System.Drawing.Size(351, 32)
        Me.mnuErrorsUnmarkWorked.Text = "Unmark as Worked"
        '
        'lblCompilerErrorTitle
        '
        Me.lblCompilerErrorTitle.BackColor = System.Drawing.Color.LightYellow
        Me.lblCompilerErrorTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblCompilerErrorTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompilerErrorTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCompilerErrorTitle.ImageList = Me.ilProjectTree
        Me.lblCompilerErrorTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblCompilerErrorTitle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompilerErrorTitle.Name = "lblCompilerErrorTitle"
        Me.lblCompilerErrorTitle.Size = New System.Drawing.Size(547, 37)
        Me.lblCompilerErrorTitle.TabIndex = 80
        Me.lblCompilerErrorTitle.Text = "C# Compiler Error"
        Me.lblCompilerErrorTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'llErrorShowInCodePanes
        '
        Me.llErrorShowInCodePanes.AutoSize = True
        Me.llErrorShowInCodePanes.Location = New System.Drawing.Point(8, 294)
        Me.llErrorShowInCodePanes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llErrorShowInCodePanes.Name = "llErrorShowInCodePanes"
        Me.llErrorShowInCodePanes.Size = New System.Drawing.Size(156, 20)
        Me.llErrorShowInCodePanes.TabIndex = 76
        Me.llErrorShowInCodePanes.TabStop = True
        Me.llErrorShowInCodePanes.Text = "Show in Code Panes"
        Me.llErrorShowInCodePanes.Visible = False
        '
        'lblVbCodeError
        '
        Me.lblVbCodeError.AutoSize = True
        Me.lblVbCodeError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVbCodeError.Location = New System.Drawing.Point(4, 162)
        Me.lblVbCodeError.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVbCodeError.Name = "lblVbCodeError"
        Me.lblVbCodeError.Size = New System.Drawing.Size(106, 20)
        Me.lblVbCodeError.TabIndex = 75
        Me.lblVbCodeError.Text = "VB.Net Code"
        Me.lblVbCodeError.Visible = False
        '
        'seVbError
        '
        Me.seVbError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.seVbError.AutoScroll = True
        Document6.Language = Me.VbSyntaxLanguage1
        Document6.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document6.ReadOnly = True
        Me.seVbError.Document = Document6
        Me.seVbError.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVbError.IndicatorMarginVisible = False
        Me.seVbError.LineNumberMarginFont = New System.Drawing.Font("Courier New", 8.0!)
        Me.seVbError.LineNumberMarginVisible = True
        Me.seVbError.LineNumberMarginWidth = 30
        Me.seVbError.Location = New System.Drawing.Point(90, 162)
        Me.seVbError.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seVbError.Name = "seVbError"
        VisualStudio2005SyntaxEditorRenderer4.ResetAllPropertiesOnSystemColorChange = False
        Me.seVbError.Renderer = VisualStudio2005SyntaxEditorRenderer4
        Me.seVbError.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.Both
        Me.seVbError.Size = New System.Drawing.Size(287, 60)
        Me.seVbError.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seVbError.TabIndex = 74
        Me.seVbError.Visible = False
        Me.seVbError.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'lblCSharpCodeError
        '
        Me.lblCSharpCodeError.AutoSize = True
        Me.lblCSharpCodeError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSharpCodeError.Location = New System.Drawing.Point(8, 202)
        Me.lblCSharpCodeError.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCSharpCodeError.Name = "lblCSharpCodeError"
        Me.lblCSharpCodeError.Size = New System.Drawing.Size(74, 20)
        Me.lblCSharpCodeError.TabIndex = 73
        Me.lblCSharpCodeError.Text = "C# Code"
        Me.lblCSharpCodeError.Visible = False
        '
        'seCSharpError
        '
        Me.seCSharpError.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.seCSharpError.AutoScroll = True
        Document7.Language = Me.CSharpSyntaxLanguage1
        Document7.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document7.ReadOnly = True
        Me.seCSharpError.Document = Document7
        Me.seCSharpError.Font = New System.Drawing.Font("Courier New", 8.0!)
        Me.seCSharpError.IndicatorMarginVisible = False
        Me.seCSharpError.LineNumberMarginFont = New System.Drawing.Font("Courier New", 8.0!)
        Me.seCSharpError.LineNumberMarginVisible = True
        Me.seCSharpError.LineNumberMarginWidth = 30
        Me.seCSharpError.Location = New System.Drawing.Point(12, 226)
        Me.seCSharpError.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.seCSharpError.Name = "seCSharpError"
        VisualStudio2005SyntaxEditorRenderer5.ResetAllPropertiesOnSystemColorChange = False
        Me.seCSharpError.Renderer = VisualStudio2005SyntaxEditorRenderer5
        Me.seCSharpError.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.Both
        Me.seCSharpError.Size = New System.Drawing.Size(287, 60)
        Me.seCSharpError.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seCSharpError.TabIndex = 69
        Me.seCSharpError.Visible = False
        Me.seCSharpError.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.Word
        '
        'lblCompilerErrorHeader
        '
        Me.lblCompilerErrorHeader.AutoSize = True
        Me.lblCompilerErrorHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompilerErrorHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCompilerErrorHeader.ImageIndex = 5
        Me.lblCompilerErrorHeader.ImageList = Me.ilProjectTree
        Me.lblCompilerErrorHeader.Location = New System.Drawing.Point(8, 43)
        Me.lblCompilerErrorHeader.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompilerErrorHeader.Name = "lblCompilerErrorHeader"
        Me.lblCompilerErrorHeader.Size = New System.Drawing.Size(163, 20)
        Me.lblCompilerErrorHeader.TabIndex = 8
        Me.lblCompilerErrorHeader.Text = "     Compiler Error"
        Me.lblCompilerErrorHeader.Visible = False
        '
        'llCompilerErrorDetails
        '
        Me.llCompilerErrorDetails.AutoSize = True
        Me.llCompilerErrorDetails.Location = New System.Drawing.Point(176, 294)
        Me.llCompilerErrorDetails.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llCompilerErrorDetails.Name = "llCompilerErrorDetails"
        Me.llCompilerErrorDetails.Size = New System.Drawing.Size(70, 20)
        Me.llCompilerErrorDetails.TabIndex = 7
        Me.llCompilerErrorDetails.TabStop = True
        Me.llCompilerErrorDetails.Text = "Details..."
        Me.llCompilerErrorDetails.Visible = False
        '
        'lblCompilerErrorDescription
        '
        Me.lblCompilerErrorDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCompilerErrorDescription.Location = New System.Drawing.Point(8, 69)
        Me.lblCompilerErrorDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCompilerErrorDescription.Name = "lblCompilerErrorDescription"
        Me.lblCompilerErrorDescription.Size = New System.Drawing.Size(291, 92)
        Me.lblCompilerErrorDescription.TabIndex = 6
        Me.lblCompilerErrorDescription.Text = "Compiler Error Text"
        Me.lblCompilerErrorDescription.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.IssuesToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.UtilityToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1473, 33)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRecheckProject, Me.mnuConvert, Me.ToolStripSeparator18, Me.ToolStripMenuItem1, Me.ToolStripSeparator5, Me.mnuOpenVBProject, Me.mnuOpenCSharpProject, Me.ToolStripSeparator6, Me.mnuOpenVBProjectInNotepad, Me.mnuOpenCSharpProjectInNotepad, Me.ToolStripSeparator7, Me.mnuWindowsExplorerOnProjectFolder, Me.ToolStripSeparator8, Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(82, 29)
        Me.FileToolStripMenuItem.Text = "Project"
        '
        'mnuRecheckProject
        '
        Me.mnuRecheckProject.Image = CType(resources.GetObject("mnuRecheckProject.Image"), System.Drawing.Image)
        Me.mnuRecheckProject.Name = "mnuRecheckProject"
        Me.mnuRecheckProject.Size = New System.Drawing.Size(400, 34)
        Me.mnuRecheckProject.Text = "Recheck Project"
        '
        'mnuConvert
        '
        Me.mnuConvert.Image = CType(resources.GetObject("mnuConvert.Image"), System.Drawing.Image)
        Me.mnuConvert.Name = "mnuConvert"
        Me.mnuConvert.Size = New System.Drawing.Size(400, 34)
        Me.mnuConvert.Text = "Convert Project to C#"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(397, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2003, Me.mnu2005, Me.mnu2008, Me.mnu2010, Me.mnu2012, Me.mnu2013, Me.mnu2015, Me.mnu2017, Me.mnu2019})
        Me.ToolStripMenuItem1.Image = My.Resources.Resources.gear
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(400, 34)
        Me.ToolStripMenuItem1.Text = "Set VS Version"
        '
        'mnu2003
        '
        Me.mnu2003.Name = "mnu2003"
        Me.mnu2003.Size = New System.Drawing.Size(154, 34)
        Me.mnu2003.Tag = "2003"
        Me.mnu2003.Text = "2003"
        '
        'mnu2005
        '
        Me.mnu2005.Name = "mnu2005"
        Me.mnu2005.Size = New System.Drawing.Size(154, 34)
        Me.mnu2005.Tag = "2005"
        Me.mnu2005.Text = "2005"
        '
        'mnu2008
        '
        Me.mnu2008.Name = "mnu2008"
        Me.mnu2008.Size = New System.Drawing.Size(154, 34)
        Me.mnu2008.Tag = "2008"
        Me.mnu2008.Text = "2008"
        '
        'mnu2010
        '
        Me.mnu2010.Name = "mnu2010"
        Me.mnu2010.Size = New System.Drawing.Size(154, 34)
        Me.mnu2010.Tag = "2010"
        Me.mnu2010.Text = "2010"
        '
        'mnu2012
        '
        Me.mnu2012.Name = "mnu2012"
        Me.mnu2012.Size = New System.Drawing.Size(154, 34)
        Me.mnu2012.Tag = "2012"
        Me.mnu2012.Text = "2012"
        '
        'mnu2013
        '
        Me.mnu2013.Name = "mnu2013"
        Me.mnu2013.Size = New System.Drawing.Size(154, 34)
        Me.mnu2013.Tag = "2013"
        Me.mnu2013.Text = "2013"
        '
        'mnu2015
        '
        Me.mnu2015.Name = "mnu2015"
        Me.mnu2015.Size = New System.Drawing.Size(154, 34)
        Me.mnu2015.Tag = "2015"
        Me.mnu2015.Text = "2015"
        '
        'mnu2017
        '
        Me.mnu2017.Name = "mnu2017"
        Me.mnu2017.Size = New System.Drawing.Size(154, 34)
        Me.mnu2017.Tag = "2017"
        Me.mnu2017.Text = "2017"
        '
        'mnu2019
        '
        Me.mnu2019.Name = "mnu2019"
        Me.mnu2019.Size = New System.Drawing.Size(154, 34)
        Me.mnu2019.Tag = "2019"
        Me.mnu2019.Text = "2019"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(397, 6)
        '
        'mnuOpenVBProject
        '
        Me.mnuOpenVBProject.Image = CType(resources.GetObject("mnuOpenVBProject.Image"), System.Drawing.Image)
        Me.mnuOpenVBProject.Name = "mnuOpenVBProject"
        Me.mnuOpenVBProject.Size = New System.Drawing.Size(400, 34)
        Me.mnuOpenVBProject.Text = "Open VB.Net Project"
        '
        'mnuOpenCSharpProject
        '
        Me.mnuOpenCSharpProject.Image = CType(resources.GetObject("mnuOpenCSharpProject.Image"), System.Drawing.Image)
        Me.mnuOpenCSharpProject.Name = "mnuOpenCSharpProject"
        Me.mnuOpenCSharpProject.Size = New System.Drawing.Size(400, 34)
        Me.mnuOpenCSharpProject.Text = "Open C# Project"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(397, 6)
        '
        'mnuOpenVBProjectInNotepad
        '
        Me.mnuOpenVBProjectInNotepad.Image = CType(resources.GetObject("mnuOpenVBProjectInNotepad.Image"), System.Drawing.Image)
        Me.mnuOpenVBProjectInNotepad.Name = "mnuOpenVBProjectInNotepad"
        Me.mnuOpenVBProjectInNotepad.Size = New System.Drawing.Size(400, 34)
        Me.mnuOpenVBProjectInNotepad.Text = "Open VB.Net Project File in Notepad"
        '
        'mnuOpenCSharpProjectInNotepad
        '
        Me.mnuOpenCSharpProjectInNotepad.Image = CType(resources.GetObject("mnuOpenCSharpProjectInNotepad.Image"), System.Drawing.Image)
        Me.mnuOpenCSharpProjectInNotepad.Name = "mnuOpenCSharpProjectInNotepad"
        Me.mnuOpenCSharpProjectInNotepad.Size = New System.Drawing.Size(400, 34)
        Me.mnuOpenCSharpProjectInNotepad.Text = "Open C# Project File in Notepad"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(397, 6)
        '
        'mnuWindowsExplorerOnProjectFolder
        '
        Me.mnuWindowsExplorerOnProjectFolder.Image = CType(resources.GetObject("mnuWindowsExplorerOnProjectFolder.Image"), System.Drawing.Image)
        Me.mnuWindowsExplorerOnProjectFolder.Name = "mnuWindowsExplorerOnProjectFolder"
        Me.mnuWindowsExplorerOnProjectFolder.Size = New System.Drawing.Size(400, 34)
        Me.mnuWindowsExplorerOnProjectFolder.Text = "Windows Explorer on Project Folder"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(397, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Image = CType(resources.GetObject("mnuExit.Image"), System.Drawing.Image)
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(400, 34)
        Me.mnuExit.Text = "Exit"
        '
        'IssuesToolStripMenuItem
        '
        Me.IssuesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPreviousIssue, Me.mnuNextIssue})
        Me.IssuesToolStripMenuItem.Name = "IssuesToolStripMenuItem"
        Me.IssuesToolStripMenuItem.Size = New System.Drawing.Size(76, 29)
        Me.IssuesToolStripMenuItem.Text = "Issues"
        '
        'mnuPreviousIssue
        '
        Me.mnuPreviousIssue.Image = CType(resources.GetObject("mnuPreviousIssue.Image"), System.Drawing.Image)
        Me.mnuPreviousIssue.Name = "mnuPreviousIssue"
        Me.mnuPreviousIssue.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.mnuPreviousIssue.Size = New System.Drawing.Size(305, 34)
        Me.mnuPreviousIssue.Text = "Previous Issue"
        '
        'mnuNextIssue
        '
        Me.mnuNextIssue.Image = CType(resources.GetObject("mnuNextIssue.Image"), System.Drawing.Image)
        Me.mnuNextIssue.Name = "mnuNextIssue"
        Me.mnuNextIssue.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuNextIssue.Size = New System.Drawing.Size(305, 34)
        Me.mnuNextIssue.Text = "Next Issue"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCodeLayout, Me.ConversionOptionsToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(92, 29)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'mnuCodeLayout
        '
        Me.mnuCodeLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVbOnTop, Me.mnuVbOnBottom, Me.ToolStripSeparator9, Me.mnuVbOnLeft, Me.mnuVbOnRight, Me.ToolStripSeparator11, Me.mnuVbOnly, Me.mnuCSharpOnly})
        Me.mnuCodeLayout.Image = CType(resources.GetObject("mnuCodeLayout.Image"), System.Drawing.Image)
        Me.mnuCodeLayout.Name = "mnuCodeLayout"
        Me.mnuCodeLayout.Size = New System.Drawing.Size(272, 34)
        Me.mnuCodeLayout.Text = "Code Layout"
        '
        'mnuVbOnTop
        '
        Me.mnuVbOnTop.Image = CType(resources.GetObject("mnuVbOnTop.Image"), System.Drawing.Image)
        Me.mnuVbOnTop.Name = "mnuVbOnTop"
        Me.mnuVbOnTop.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbOnTop.Text = "VB.Net on Top / C# on Bottom"
        '
        'mnuVbOnBottom
        '
        Me.mnuVbOnBottom.Image = CType(resources.GetObject("mnuVbOnBottom.Image"), System.Drawing.Image)
        Me.mnuVbOnBottom.Name = "mnuVbOnBottom"
        Me.mnuVbOnBottom.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbOnBottom.Text = "C# on Top / VB.Net on Bottom"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(354, 6)
        '
        'mnuVbOnLeft
        '
        Me.mnuVbOnLeft.Checked = True
        Me.mnuVbOnLeft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuVbOnLeft.Image = CType(resources.GetObject("mnuVbOnLeft.Image"), System.Drawing.Image)
        Me.mnuVbOnLeft.Name = "mnuVbOnLeft"
        Me.mnuVbOnLeft.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbOnLeft.Text = "VB.Net on Left / C# on Right"
        '
        'mnuVbOnRight
        '
        Me.mnuVbOnRight.Image = CType(resources.GetObject("mnuVbOnRight.Image"), System.Drawing.Image)
        Me.mnuVbOnRight.Name = "mnuVbOnRight"
        Me.mnuVbOnRight.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbOnRight.Text = "C# on Left / VB.Net on Right"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(354, 6)
        '
        'mnuVbOnly
        '
        Me.mnuVbOnly.Image = CType(resources.GetObject("mnuVbOnly.Image"), System.Drawing.Image)
        Me.mnuVbOnly.Name = "mnuVbOnly"
        Me.mnuVbOnly.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbOnly.Text = "VB.Net Only"
        '
        'mnuCSharpOnly
        '
        Me.mnuCSharpOnly.Image = CType(resources.GetObject("mnuCSharpOnly.Image"), System.Drawing.Image)
        Me.mnuCSharpOnly.Name = "mnuCSharpOnly"
        Me.mnuCSharpOnly.Size = New System.Drawing.Size(357, 34)
        Me.mnuCSharpOnly.Text = "C# Only"
        '
        'ConversionOptionsToolStripMenuItem
        '
        Me.ConversionOptionsToolStripMenuItem.Image = CType(resources.GetObject("ConversionOptionsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConversionOptionsToolStripMenuItem.Name = "ConversionOptionsToolStripMenuItem"
        Me.ConversionOptionsToolStripMenuItem.Size = New System.Drawing.Size(272, 34)
        Me.ConversionOptionsToolStripMenuItem.Text = "Conversion Options"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilesInProject, Me.mnuSepProblems, Me.mnuAllIssuesBySeverityReport, Me.mnuAllIssuesByFileReport, Me.ToolStripSeparator3, Me.mnuProblemsBySeverity, Me.mnuProblemsByType, Me.mnuProblemsByFile, Me.mnuSepNotes, Me.mnuNotesBySeverity, Me.mnuNotesByType, Me.mnuNotesByFile, Me.mnuSepErrors, Me.mnuCompilerErrorsByErrorCode, Me.mnuCompilerErrorsByFile})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(89, 29)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'mnuFilesInProject
        '
        Me.mnuFilesInProject.Image = My.Resources.Resources.disk_blue
        Me.mnuFilesInProject.Name = "mnuFilesInProject"
        Me.mnuFilesInProject.Size = New System.Drawing.Size(379, 34)
        Me.mnuFilesInProject.Text = "Files in Project"
        '
        'mnuSepProblems
        '
        Me.mnuSepProblems.Name = "mnuSepProblems"
        Me.mnuSepProblems.Size = New System.Drawing.Size(376, 6)
        '
        'mnuAllIssuesBySeverityReport
        '
        Me.mnuAllIssuesBySeverityReport.Image = CType(resources.GetObject("mnuAllIssuesBySeverityReport.Image"), System.Drawing.Image)
        Me.mnuAllIssuesBySeverityReport.Name = "mnuAllIssuesBySeverityReport"
        Me.mnuAllIssuesBySeverityReport.Size = New System.Drawing.Size(379, 34)
        Me.mnuAllIssuesBySeverityReport.Text = "All Issues by Severity"
        '
        'mnuAllIssuesByFileReport
        '
        Me.mnuAllIssuesByFileReport.Image = CType(resources.GetObject("mnuAllIssuesByFileReport.Image"), System.Drawing.Image)
        Me.mnuAllIssuesByFileReport.Name = "mnuAllIssuesByFileReport"
        Me.mnuAllIssuesByFileReport.Size = New System.Drawing.Size(379, 34)
        Me.mnuAllIssuesByFileReport.Text = "All Issues by File"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(376, 6)
        '
        'mnuProblemsBySeverity
        '
        Me.mnuProblemsBySeverity.Image = CType(resources.GetObject("mnuProblemsBySeverity.Image"), System.Drawing.Image)
        Me.mnuProblemsBySeverity.Name = "mnuProblemsBySeverity"
        Me.mnuProblemsBySeverity.Size = New System.Drawing.Size(379, 34)
        Me.mnuProblemsBySeverity.Text = "Problems by Severity"
        '
        'mnuProblemsByType
        '
        Me.mnuProblemsByType.Image = CType(resources.GetObject("mnuProblemsByType.Image"), System.Drawing.Image)
        Me.mnuProblemsByType.Name = "mnuProblemsByType"
        Me.mnuProblemsByType.Size = New System.Drawing.Size(379, 34)
        Me.mnuProblemsByType.Text = "Problems by Type"
        '
        'mnuProblemsByFile
        '
        Me.mnuProblemsByFile.Image = CType(resources.GetObject("mnuProblemsByFile.Image"), System.Drawing.Image)
        Me.mnuProblemsByFile.Name = "mnuProblemsByFile"
        Me.mnuProblemsByFile.Size = New System.Drawing.Size(379, 34)
        Me.mnuProblemsByFile.Text = "Problems by File"
        '
        'mnuSepNotes
        '
        Me.mnuSepNotes.Name = "mnuSepNotes"
        Me.mnuSepNotes.Size = New System.Drawing.Size(376, 6)
        '
        'mnuNotesBySeverity
        '
        Me.mnuNotesBySeverity.Image = CType(resources.GetObject("mnuNotesBySeverity.Image"), System.Drawing.Image)
        Me.mnuNotesBySeverity.Name = "mnuNotesBySeverity"
        Me.mnuNotesBySeverity.Size = New System.Drawing.Size(379, 34)
        Me.mnuNotesBySeverity.Text = "Conversion Notes by Severity"
        '
        'mnuNotesByType
        '
        Me.mnuNotesByType.Image = CType(resources.GetObject("mnuNotesByType.Image"), System.Drawing.Image)
        Me.mnuNotesByType.Name = "mnuNotesByType"
        Me.mnuNotesByType.Size = New System.Drawing.Size(379, 34)
        Me.mnuNotesByType.Text = "Conversion Notes by Type"
        '
        'mnuNotesByFile
        '
        Me.mnuNotesByFile.Image = CType(resources.GetObject("mnuNotesByFile.Image"), System.Drawing.Image)
        Me.mnuNotesByFile.Name = "mnuNotesByFile"
        Me.mnuNotesByFile.Size = New System.Drawing.Size(379, 34)
        Me.mnuNotesByFile.Text = "Conversion Notes by File"
        '
        'mnuSepErrors
        '
        Me.mnuSepErrors.Name = "mnuSepErrors"
        Me.mnuSepErrors.Size = New System.Drawing.Size(376, 6)
        '
        'mnuCompilerErrorsByErrorCode
        '
        Me.mnuCompilerErrorsByErrorCode.Image = CType(resources.GetObject("mnuCompilerErrorsByErrorCode.Image"), System.Drawing.Image)
        Me.mnuCompilerErrorsByErrorCode.Name = "mnuCompilerErrorsByErrorCode"
        Me.mnuCompilerErrorsByErrorCode.Size = New System.Drawing.Size(379, 34)
        Me.mnuCompilerErrorsByErrorCode.Text = "C# Compiler Errors by Error Code"
        '
        'mnuCompilerErrorsByFile
        '
        Me.mnuCompilerErrorsByFile.Image = CType(resources.GetObject("mnuCompilerErrorsByFile.Image"), System.Drawing.Image)
        Me.mnuCompilerErrorsByFile.Name = "mnuCompilerErrorsByFile"
        Me.mnuCompilerErrorsByFile.Size = New System.Drawing.Size(379, 34)
        Me.mnuCompilerErrorsByFile.Text = "C# Compiler Errors by File"
        '
        'UtilityToolStripMenuItem
        '
        Me.UtilityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteProjectIdFromDatabaseToolStripMenuItem, Me.AllLineFixesToolStripMenuItem, Me.DebugConversionToolStripMenuItem, Me.ToolStripSeparator12, Me.EditNoteTypesToolStripMenuItem, Me.EditProblemTypesToolStripMenuItem, Me.EditCompilerErrorTypesToolStripMenuItem, Me.ToolStripSeparator16, Me.ShowMultiLineLambdasToolStripMenuItem, Me.mnuVBCompilerErrors, Me.ToolStripSeparator17, Me.mnuSetToActiveProject, Me.mnuFindCachingIssues})
        Me.UtilityToolStripMenuItem.Name = "UtilityToolStripMenuItem"
        Me.UtilityToolStripMenuItem.Size = New System.Drawing.Size(73, 29)
        Me.UtilityToolStripMenuItem.Text = "Utility"
        Me.UtilityToolStripMenuItem.Visible = False
        '
        'DeleteProjectIdFromDatabaseToolStripMenuItem
        '
        Me.DeleteProjectIdFromDatabaseToolStripMenuItem.Image = CType(resources.GetObject("DeleteProjectIdFromDatabaseToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteProjectIdFromDatabaseToolStripMenuItem.Name = "DeleteProjectIdFromDatabaseToolStripMenuItem"
        Me.DeleteProjectIdFromDatabaseToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.DeleteProjectIdFromDatabaseToolStripMenuItem.Text = "Delete Project Id and Converted Code"
        '
        'AllLineFixesToolStripMenuItem
        '
        Me.AllLineFixesToolStripMenuItem.Image = CType(resources.GetObject("AllLineFixesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AllLineFixesToolStripMenuItem.Name = "AllLineFixesToolStripMenuItem"
        Me.AllLineFixesToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.AllLineFixesToolStripMenuItem.Text = "All Line Fixes"
        '
        'DebugConversionToolStripMenuItem
        '
        Me.DebugConversionToolStripMenuItem.Image = CType(resources.GetObject("DebugConversionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DebugConversionToolStripMenuItem.Name = "DebugConversionToolStripMenuItem"
        Me.DebugConversionToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.DebugConversionToolStripMenuItem.Text = "Debug Conversion"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(410, 6)
        '
        'EditNoteTypesToolStripMenuItem
        '
        Me.EditNoteTypesToolStripMenuItem.Image = CType(resources.GetObject("EditNoteTypesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditNoteTypesToolStripMenuItem.Name = "EditNoteTypesToolStripMenuItem"
        Me.EditNoteTypesToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.EditNoteTypesToolStripMenuItem.Text = "Edit Note Types"
        '
        'EditProblemTypesToolStripMenuItem
        '
        Me.EditProblemTypesToolStripMenuItem.Image = CType(resources.GetObject("EditProblemTypesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditProblemTypesToolStripMenuItem.Name = "EditProblemTypesToolStripMenuItem"
        Me.EditProblemTypesToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.EditProblemTypesToolStripMenuItem.Text = "Edit Problem Types"
        '
        'EditCompilerErrorTypesToolStripMenuItem
        '
        Me.EditCompilerErrorTypesToolStripMenuItem.Image = CType(resources.GetObject("EditCompilerErrorTypesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditCompilerErrorTypesToolStripMenuItem.Name = "EditCompilerErrorTypesToolStripMenuItem"
        Me.EditCompilerErrorTypesToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.EditCompilerErrorTypesToolStripMenuItem.Text = "Edit Compiler Error Types"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(410, 6)
        '
        'ShowMultiLineLambdasToolStripMenuItem
        '
        Me.ShowMultiLineLambdasToolStripMenuItem.Name = "ShowMultiLineLambdasToolStripMenuItem"
        Me.ShowMultiLineLambdasToolStripMenuItem.Size = New System.Drawing.Size(413, 34)
        Me.ShowMultiLineLambdasToolStripMenuItem.Text = "Show Multi-Line Lambdas"
        '
        'mnuVBCompilerErrors
        '
        Me.mnuVBCompilerErrors.Name = "mnuVBCompilerErrors"
        Me.mnuVBCompilerErrors.Size = New System.Drawing.Size(413, 34)
        Me.mnuVBCompilerErrors.Text = "VB Compiler Errors"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(410, 6)
        '
        'mnuSetToActiveProject
        '
        Me.mnuSetToActiveProject.Name = "mnuSetToActiveProject"
        Me.mnuSetToActiveProject.Size = New System.Drawing.Size(413, 34)
        Me.mnuSetToActiveProject.Text = "Set to Active Project"
        '
        'mnuFindCachingIssues
        '
        Me.mnuFindCachingIssues.Name = "mnuFindCachingIssues"
        Me.mnuFindCachingIssues.Size = New System.Drawing.Size(413, 34)
        Me.mnuFindCachingIssues.Text = "Find Caching Issues"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCheckProject, Me.btnConvert, Me.ToolStripSeparator1, Me.btnOpenVBProject, Me.btnOpenCSharpProject, Me.ToolStripSeparator2, Me.btnCodeLayout, Me.mnuSeperatorRightCodeLayout, Me.btnPreviousIssue, Me.btnNextIssue})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 33)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1473, 58)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnCheckProject
        '
        Me.btnCheckProject.Image = CType(resources.GetObject("btnCheckProject.Image"), System.Drawing.Image)
        Me.btnCheckProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCheckProject.Name = "btnCheckProject"
        Me.btnCheckProject.Size = New System.Drawing.Size(138, 53)
        Me.btnCheckProject.Text = "Recheck Project"
        Me.btnCheckProject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnConvert
        '
        Me.btnConvert.Image = CType(resources.GetObject("btnConvert.Image"), System.Drawing.Image)
        Me.btnConvert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(127, 53)
        Me.btnConvert.Text = "Convert to C#"
        Me.btnConvert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 58)
        '
        'btnOpenVBProject
        '
        Me.btnOpenVBProject.Image = CType(resources.GetObject("btnOpenVBProject.Image"), System.Drawing.Image)
        Me.btnOpenVBProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenVBProject.Name = "btnOpenVBProject"
        Me.btnOpenVBProject.Size = New System.Drawing.Size(177, 53)
        Me.btnOpenVBProject.Text = "Open VB.Net Project"
        Me.btnOpenVBProject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnOpenCSharpProject
        '
        Me.btnOpenCSharpProject.Image = CType(resources.GetObject("btnOpenCSharpProject.Image"), System.Drawing.Image)
        Me.btnOpenCSharpProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenCSharpProject.Name = "btnOpenCSharpProject"
        Me.btnOpenCSharpProject.Size = New System.Drawing.Size(146, 53)
        Me.btnOpenCSharpProject.Text = "Open C# Project"
        Me.btnOpenCSharpProject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 58)
        '
        'btnCodeLayout
        '
        Me.btnCodeLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVbTop, Me.mnuVbBottom, Me.ToolStripSeparator4, Me.mnuVbLeft, Me.mnuVbRight, Me.ToolStripSeparator10, Me.VBNetOnlyToolStripMenuItem, Me.COnlyToolStripMenuItem})
        Me.btnCodeLayout.Image = CType(resources.GetObject("btnCodeLayout.Image"), System.Drawing.Image)
        Me.btnCodeLayout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCodeLayout.Name = "btnCodeLayout"
        Me.btnCodeLayout.Size = New System.Drawing.Size(130, 53)
        Me.btnCodeLayout.Text = "Code Layout"
        Me.btnCodeLayout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuVbTop
        '
        Me.mnuVbTop.Image = CType(resources.GetObject("mnuVbTop.Image"), System.Drawing.Image)
        Me.mnuVbTop.Name = "mnuVbTop"
        Me.mnuVbTop.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbTop.Text = "VB.Net on Top / C# on Bottom"
        '
        'mnuVbBottom
        '
        Me.mnuVbBottom.Image = CType(resources.GetObject("mnuVbBottom.Image"), System.Drawing.Image)
        Me.mnuVbBottom.Name = "mnuVbBottom"
        Me.mnuVbBottom.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbBottom.Text = "C# on Top / VB.Net on Bottom"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(354, 6)
        '
        'mnuVbLeft
        '
        Me.mnuVbLeft.Checked = True
        Me.mnuVbLeft.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuVbLeft.Image = CType(resources.GetObject("mnuVbLeft.Image"), System.Drawing.Image)
        Me.mnuVbLeft.Name = "mnuVbLeft"
        Me.mnuVbLeft.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbLeft.Text = "VB.Net on Left / C# on Right"
        '
        'mnuVbRight
        '
        Me.mnuVbRight.Image = CType(resources.GetObject("mnuVbRight.Image"), System.Drawing.Image)
        Me.mnuVbRight.Name = "mnuVbRight"
        Me.mnuVbRight.Size = New System.Drawing.Size(357, 34)
        Me.mnuVbRight.Text = "C# on Left / VB.Net on Right"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(354, 6)
        '
        'VBNetOnlyToolStripMenuItem
        '
        Me.VBNetOnlyToolStripMenuItem.Image = CType(resources.GetObject("VBNetOnlyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VBNetOnlyToolStripMenuItem.Name = "VBNetOnlyToolStripMenuItem"
        Me.VBNetOnlyToolStripMenuItem.Size = New System.Drawing.Size(357, 34)
        Me.VBNetOnlyToolStripMenuItem.Text = "VB.Net Only"
        '
        'COnlyToolStripMenuItem
        '
        Me.COnlyToolStripMenuItem.Image = CType(resources.GetObject("COnlyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.COnlyToolStripMenuItem.Name = "COnlyToolStripMenuItem"
        Me.COnlyToolStripMenuItem.Size = New System.Drawing.Size(357, 34)
        Me.COnlyToolStripMenuItem.Text = "C# Only"
        '
        'mnuSeperatorRightCodeLayout
        '
        Me.mnuSeperatorRightCodeLayout.Name = "mnuSeperatorRightCodeLayout"
        Me.mnuSeperatorRightCodeLayout.Size = New System.Drawing.Size(6, 58)
        '
        'btnPreviousIssue
        '
        Me.btnPreviousIssue.Image = CType(resources.GetObject("btnPreviousIssue.Image"), System.Drawing.Image)
        Me.btnPreviousIssue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPreviousIssue.Name = "btnPreviousIssue"
        Me.btnPreviousIssue.Size = New System.Drawing.Size(210, 53)
        Me.btnPreviousIssue.Text = "Previous Issue (Shift+F8)"
        Me.btnPreviousIssue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnNextIssue
        '
        Me.btnNextIssue.Image = CType(resources.GetObject("btnNextIssue.Image"), System.Drawing.Image)
        Me.btnNextIssue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNextIssue.Name = "btnNextIssue"
        Me.btnNextIssue.Size = New System.Drawing.Size(131, 53)
        Me.btnNextIssue.Text = "Next Issue (F8)"
        Me.btnNextIssue.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 1073)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1473, 32)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(60, 25)
        Me.ToolStripStatusLabel1.Text = "Ready"
        '
        'frmProjectConversionResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1473, 1105)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.splcMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmProjectConversionResults"
        Me.Text = "Conversion Results"
        Me.splcMain.Panel1.ResumeLayout(False)
        Me.splcMain.Panel2.ResumeLayout(False)
        CType(Me.splcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcMain.ResumeLayout(False)
        Me.splcMainTop.Panel1.ResumeLayout(False)
        Me.splcMainTop.Panel2.ResumeLayout(False)
        Me.splcMainTop.Panel2.PerformLayout()
        CType(Me.splcMainTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcMainTop.ResumeLayout(False)
        Me.splcCode.Panel1.ResumeLayout(False)
        Me.splcCode.Panel2.ResumeLayout(False)
        Me.splcCode.Panel2.PerformLayout()
        CType(Me.splcCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcCode.ResumeLayout(False)
        Me.pnlVbCSharpLabels.ResumeLayout(False)
        Me.pnlVbCSharpLabels.PerformLayout()
        Me.tsCS.ResumeLayout(False)
        Me.tsCS.PerformLayout()
        Me.tsVB.ResumeLayout(False)
        Me.tsVB.PerformLayout()
        Me.tcBottom.ResumeLayout(False)
        Me.tpVbFiles.ResumeLayout(False)
        Me.tpProblems.ResumeLayout(False)
        Me.splcProblems.Panel1.ResumeLayout(False)
        Me.splcProblems.Panel2.ResumeLayout(False)
        Me.splcProblems.Panel2.PerformLayout()
        CType(Me.splcProblems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcProblems.ResumeLayout(False)
        Me.cmProblems.ResumeLayout(False)
        Me.tpNotes.ResumeLayout(False)
        Me.splcNotes.Panel1.ResumeLayout(False)
        Me.splcNotes.Panel2.ResumeLayout(False)
        Me.splcNotes.Panel2.PerformLayout()
        CType(Me.splcNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcNotes.ResumeLayout(False)
        Me.cmNotes.ResumeLayout(False)
        Me.tpErrors.ResumeLayout(False)
        Me.splcErrors.Panel1.ResumeLayout(False)
        Me.splcErrors.Panel2.ResumeLayout(False)
        Me.splcErrors.Panel2.PerformLayout()
        CType(Me.splcErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcErrors.ResumeLayout(False)
        Me.cmErrors.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
