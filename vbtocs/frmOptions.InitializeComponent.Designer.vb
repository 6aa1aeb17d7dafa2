Partial Class frmOptions

    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer1 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim Document2 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer2 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim Document3 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document()
        Dim VisualStudio2005SyntaxEditorRenderer3 As ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer = New ActiproSoftware.SyntaxEditor.VisualStudio2005SyntaxEditorRenderer()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Program navigation")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Target folders")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Linked files")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("String substitution")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General", 3, 3)
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("VB namespace", 1, 1)
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("With statements", 2, 2)
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Local variable initialization")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Conversion logic", New System.Windows.Forms.TreeNode() {TreeNode5, TreeNode6, TreeNode7, TreeNode8})
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Notes / Problems")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Indentation")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Braces and new lines", 5, 5)
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("C# formatting", 5, 5, New System.Windows.Forms.TreeNode() {TreeNode11, TreeNode12})
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Compiler error correction")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("File encoding")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Diagnostics")
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Advanced", New System.Windows.Forms.TreeNode() {TreeNode14, TreeNode15, TreeNode16})
        Me.CSharpSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage(Me.components)
        Me.tcOptions = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.flpGeneral = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbRefAndOutArguments = New System.Windows.Forms.GroupBox()
        Me.flpRefAndOut = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkCreateTempForRef = New System.Windows.Forms.CheckBox()
        Me.chkChangeByRefToByVal = New System.Windows.Forms.CheckBox()
        Me.gbMisc = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel7 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkNonStaticInitializers = New System.Windows.Forms.CheckBox()
        Me.chkDeadCode = New System.Windows.Forms.CheckBox()
        Me.chkMissingXmlComment = New System.Windows.Forms.CheckBox()
        Me.chkUseDynamic = New System.Windows.Forms.CheckBox()
        Me.chkReferenceEquals = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.udNbrParallelProcesses = New System.Windows.Forms.NumericUpDown()
        Me.chkConvertToShortCircuit = New System.Windows.Forms.CheckBox()
        Me.gbPlusMinus = New System.Windows.Forms.GroupBox()
        Me.flpPlusMinus = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkPlusPlus = New System.Windows.Forms.CheckBox()
        Me.chkMinusMinus = New System.Windows.Forms.CheckBox()
        Me.tpVBNamespace = New System.Windows.Forms.TabPage()
        Me.flpVbNamespace = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbReduceDependencies = New System.Windows.Forms.GroupBox()
        Me.flpReduceDependenciesOnVbNamespace = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkIsNothing = New System.Windows.Forms.CheckBox()
        Me.chkChr = New System.Windows.Forms.CheckBox()
        Me.chkJoin = New System.Windows.Forms.CheckBox()
        Me.chkSplit = New System.Windows.Forms.CheckBox()
        Me.chkLen = New System.Windows.Forms.CheckBox()
        Me.chkMsgBox = New System.Windows.Forms.CheckBox()
        Me.chkReplace = New System.Windows.Forms.CheckBox()
        Me.chkUCase = New System.Windows.Forms.CheckBox()
        Me.chkUBound = New System.Windows.Forms.CheckBox()
        Me.chkMid = New System.Windows.Forms.CheckBox()
        Me.chkLCase = New System.Windows.Forms.CheckBox()
        Me.chkLBound = New System.Windows.Forms.CheckBox()
        Me.chkTrim = New System.Windows.Forms.CheckBox()
        Me.chkLeft = New System.Windows.Forms.CheckBox()
        Me.chkIIF = New System.Windows.Forms.CheckBox()
        Me.chkLTrim = New System.Windows.Forms.CheckBox()
        Me.chkRight = New System.Windows.Forms.CheckBox()
        Me.chkInStr = New System.Windows.Forms.CheckBox()
        Me.chkRTrim = New System.Windows.Forms.CheckBox()
        Me.chkFormatCurrency = New System.Windows.Forms.CheckBox()
        Me.flpVbNamespaceSelectAllNone = New System.Windows.Forms.FlowLayoutPanel()
        Me.llSelectAllVBNamespace = New System.Windows.Forms.LinkLabel()
        Me.llSelectNoneVBNamespace = New System.Windows.Forms.LinkLabel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.flpConvertVbCrLf = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboVbCrLf = New System.Windows.Forms.ComboBox()
        Me.tpWith = New System.Windows.Forms.TabPage()
        Me.flpWith = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbWith = New System.Windows.Forms.GroupBox()
        Me.flpWithStatements = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel9 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkWithVariable = New System.Windows.Forms.CheckBox()
        Me.chkWithProperty = New System.Windows.Forms.CheckBox()
        Me.chkWithMethod = New System.Windows.Forms.CheckBox()
        Me.chkWithUnknown = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblWithCode = New System.Windows.Forms.Label()
        Me.flpWithCode = New System.Windows.Forms.FlowLayoutPanel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tpCSharpIndentation = New System.Windows.Forms.TabPage()
        Me.splcCSharpIndentation = New System.Windows.Forms.SplitContainer()
        Me.flpIndentation = New System.Windows.Forms.FlowLayoutPanel()
        Me.grpIndentCharLength = New System.Windows.Forms.GroupBox()
        Me.flpIndentCharLength = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbTabs = New System.Windows.Forms.RadioButton()
        Me.rbSpaces = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.udNbrIndents = New System.Windows.Forms.NumericUpDown()
        Me.lblTabSpace = New System.Windows.Forms.Label()
        Me.grpIndentTheFollowing = New System.Windows.Forms.GroupBox()
        Me.flpIndent = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkIndentBlockContents = New System.Windows.Forms.CheckBox()
        Me.chkIndentCaseLabels = New System.Windows.Forms.CheckBox()
        Me.chkIndentCaseContents = New System.Windows.Forms.CheckBox()
        Me.chkIndentOpeningClosingBraces = New System.Windows.Forms.CheckBox()
        Me.grpGotoLabels = New System.Windows.Forms.GroupBox()
        Me.flpGotoLabels = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbLabelsDontIndent = New System.Windows.Forms.RadioButton()
        Me.rbLabelsIndentNormally = New System.Windows.Forms.RadioButton()
        Me.rbLabelsOneIndentationLess = New System.Windows.Forms.RadioButton()
        Me.gbCSharpCodeIndent = New System.Windows.Forms.GroupBox()
        Me.seIndentation = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.chkShowWhitespace = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.splcCSharpBraces = New System.Windows.Forms.SplitContainer()
        Me.flpBracesNewLines = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbBracesInControlBlocks = New System.Windows.Forms.GroupBox()
        Me.flpBracesInControlBlocks = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbAlwaysUseBraces = New System.Windows.Forms.RadioButton()
        Me.rbUseBracesWhenNecessary = New System.Windows.Forms.RadioButton()
        Me.gbNewLines = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel11 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkOpeningBraceNewLineTypes = New System.Windows.Forms.CheckBox()
        Me.chkOpeningBraceNewLineMethods = New System.Windows.Forms.CheckBox()
        Me.chkOpeningBraceNewLineControlBlocks = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel10 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkNewLineElse = New System.Windows.Forms.CheckBox()
        Me.chkNewLineCatch = New System.Windows.Forms.CheckBox()
        Me.chkNewLineFinally = New System.Windows.Forms.CheckBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.chkHonorVBLineContinuations = New System.Windows.Forms.CheckBox()
        Me.gbCSharpCodeBraces = New System.Windows.Forms.GroupBox()
        Me.seBraces = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.chkShowWhitespaceBraces = New System.Windows.Forms.CheckBox()
        Me.tpProgramFlow = New System.Windows.Forms.TabPage()
        Me.flpProgramNavigation = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbProgramNavigation = New System.Windows.Forms.GroupBox()
        Me.tlpProgramNavigation = New System.Windows.Forms.TableLayoutPanel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkPromptIfVisualStudioNotFound = New System.Windows.Forms.CheckBox()
        Me.cboProjectAlreadyConverted = New System.Windows.Forms.ComboBox()
        Me.chkWarnConvertingHighSeverityProblems = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboAfterChecking = New System.Windows.Forms.ComboBox()
        Me.chkPromptForAlreadyConverted = New System.Windows.Forms.CheckBox()
        Me.cboFileErrorAction = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboAfterConverting = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors = New System.Windows.Forms.CheckBox()
        Me.chkShowProjectConversionOptionsScreen = New System.Windows.Forms.CheckBox()
        Me.tpNotesAndProblems = New System.Windows.Forms.TabPage()
        Me.flpNotesProblems = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbNotesProblems = New System.Windows.Forms.GroupBox()
        Me.tlpNotesAndProblems = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboMinProblemSeverity = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboMinNoteSeverity = New System.Windows.Forms.ComboBox()
        Me.tpTargetFolder = New System.Windows.Forms.TabPage()
        Me.flpTargetFolder = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbTargetFolders = New System.Windows.Forms.GroupBox()
        Me.flpTargetFolderDetails = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTargetFolder = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tpLinkedFiles = New System.Windows.Forms.TabPage()
        Me.flpLinkedFiles = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbLinkedFiles = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbConvertLinkedFilesToNonLinked = New System.Windows.Forms.RadioButton()
        Me.rbConvertLinkedFilesToLinked = New System.Windows.Forms.RadioButton()
        Me.txtLinkedFileFolderTemplate = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.tpStringSubstitution = New System.Windows.Forms.TabPage()
        Me.flpStringSubstitution = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbStringReplacements = New System.Windows.Forms.GroupBox()
        Me.flpStringReplacements2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblStringSubstitution = New System.Windows.Forms.Label()
        Me.lvStringSubstitutions = New System.Windows.Forms.ListView()
        Me.chActive = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chVBCS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chFind = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chReplace = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chOptions = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmStringSubstitution = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddSubstitution = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveSubstitution = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSubstitution = New System.Windows.Forms.ToolStripMenuItem()
        Me.flpSubstitutionButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAddSubstitution = New System.Windows.Forms.Button()
        Me.btnRemoveSubstitution = New System.Windows.Forms.Button()
        Me.btnEditSubstitution = New System.Windows.Forms.Button()
        Me.tpVariableInitialization = New System.Windows.Forms.TabPage()
        Me.flpVariableInitialization = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbVariableInitialization = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.splcVariableInitialization = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.rbAlwaysInitialize = New System.Windows.Forms.RadioButton()
        Me.rbInitializeWhenNecessary = New System.Windows.Forms.RadioButton()
        Me.flpInitializeWhenNecessary = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkDetectDuringConversion = New System.Windows.Forms.CheckBox()
        Me.chkRespondToCS0165 = New System.Windows.Forms.CheckBox()
        Me.gbCSharpCodeVariableInitialization = New System.Windows.Forms.GroupBox()
        Me.seCSharpVariableInitialization = New ActiproSoftware.SyntaxEditor.SyntaxEditor()
        Me.tpCompilerErrorCorrection = New System.Windows.Forms.TabPage()
        Me.flpCompilerErrorCorrection = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbCompilerErrorCorrection = New System.Windows.Forms.GroupBox()
        Me.flpCompilerErrorCorrection2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.flpCompilerErrorCorrection3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.chkFixCompilerErrors = New System.Windows.Forms.CheckBox()
        Me.flpCompilerPasses = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.nudCompilerPasses = New System.Windows.Forms.NumericUpDown()
        Me.chkUseOriginalConvertedLine = New System.Windows.Forms.CheckBox()
        Me.FlowLayoutPanel14 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.cboCompileMethod = New System.Windows.Forms.ComboBox()
        Me.chkUseRoslyn = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.tpEncoding = New System.Windows.Forms.TabPage()
        Me.flpEncoding = New System.Windows.Forms.FlowLayoutPanel()
        Me.gbEncoding = New System.Windows.Forms.GroupBox()
        Me.flpEncoding2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel12 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.lstEncoding = New System.Windows.Forms.ListBox()
        Me.chkDetectBom = New System.Windows.Forms.CheckBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.gbDiagnostics = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel8 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblDiagDescription = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.FlowLayoutPanel13 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnDiagOn = New System.Windows.Forms.Button()
        Me.btnDiagOff = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblDiagStatus = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btlClose = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.tvOptions = New System.Windows.Forms.TreeView()
        Me.pnlDetails = New System.Windows.Forms.Panel()
        Me.flpBottom = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnRestoreDefaults = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.splcOptions = New System.Windows.Forms.SplitContainer()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.sfdExportOptions = New System.Windows.Forms.SaveFileDialog()
        Me.ofdImportOptions = New System.Windows.Forms.OpenFileDialog()
        Me.tcOptions.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.flpGeneral.SuspendLayout()
        Me.gbRefAndOutArguments.SuspendLayout()
        Me.flpRefAndOut.SuspendLayout()
        Me.gbMisc.SuspendLayout()
        Me.FlowLayoutPanel7.SuspendLayout()
        CType(Me.udNbrParallelProcesses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPlusMinus.SuspendLayout()
        Me.flpPlusMinus.SuspendLayout()
        Me.tpVBNamespace.SuspendLayout()
        Me.flpVbNamespace.SuspendLayout()
        Me.gbReduceDependencies.SuspendLayout()
        Me.flpReduceDependenciesOnVbNamespace.SuspendLayout()
        Me.flpVbNamespaceSelectAllNone.SuspendLayout()
        Me.flpConvertVbCrLf.SuspendLayout()
        Me.tpWith.SuspendLayout()
        Me.flpWith.SuspendLayout()
        Me.gbWith.SuspendLayout()
        Me.flpWithStatements.SuspendLayout()
        Me.FlowLayoutPanel9.SuspendLayout()
        Me.flpWithCode.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCSharpIndentation.SuspendLayout()
        CType(Me.splcCSharpIndentation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcCSharpIndentation.Panel1.SuspendLayout()
        Me.splcCSharpIndentation.Panel2.SuspendLayout()
        Me.splcCSharpIndentation.SuspendLayout()
        Me.flpIndentation.SuspendLayout()
        Me.grpIndentCharLength.SuspendLayout()
        Me.flpIndentCharLength.SuspendLayout()
        CType(Me.udNbrIndents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIndentTheFollowing.SuspendLayout()
        Me.flpIndent.SuspendLayout()
        Me.grpGotoLabels.SuspendLayout()
        Me.flpGotoLabels.SuspendLayout()
        Me.gbCSharpCodeIndent.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.splcCSharpBraces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcCSharpBraces.Panel1.SuspendLayout()
        Me.splcCSharpBraces.Panel2.SuspendLayout()
        Me.splcCSharpBraces.SuspendLayout()
        Me.flpBracesNewLines.SuspendLayout()
        Me.gbBracesInControlBlocks.SuspendLayout()
        Me.flpBracesInControlBlocks.SuspendLayout()
        Me.gbNewLines.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        Me.FlowLayoutPanel11.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel10.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.gbCSharpCodeBraces.SuspendLayout()
        Me.tpProgramFlow.SuspendLayout()
        Me.flpProgramNavigation.SuspendLayout()
        Me.gbProgramNavigation.SuspendLayout()
        Me.tlpProgramNavigation.SuspendLayout()
        Me.tpNotesAndProblems.SuspendLayout()
        Me.flpNotesProblems.SuspendLayout()
        Me.gbNotesProblems.SuspendLayout()
        Me.tlpNotesAndProblems.SuspendLayout()
        Me.tpTargetFolder.SuspendLayout()
        Me.flpTargetFolder.SuspendLayout()
        Me.gbTargetFolders.SuspendLayout()
        Me.flpTargetFolderDetails.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tpLinkedFiles.SuspendLayout()
        Me.flpLinkedFiles.SuspendLayout()
        Me.gbLinkedFiles.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.tpStringSubstitution.SuspendLayout()
        Me.flpStringSubstitution.SuspendLayout()
        Me.gbStringReplacements.SuspendLayout()
        Me.flpStringReplacements2.SuspendLayout()
        Me.cmStringSubstitution.SuspendLayout()
        Me.flpSubstitutionButtons.SuspendLayout()
        Me.tpVariableInitialization.SuspendLayout()
        Me.flpVariableInitialization.SuspendLayout()
        Me.gbVariableInitialization.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        CType(Me.splcVariableInitialization, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcVariableInitialization.Panel1.SuspendLayout()
        Me.splcVariableInitialization.Panel2.SuspendLayout()
        Me.splcVariableInitialization.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.flpInitializeWhenNecessary.SuspendLayout()
        Me.gbCSharpCodeVariableInitialization.SuspendLayout()
        Me.tpCompilerErrorCorrection.SuspendLayout()
        Me.flpCompilerErrorCorrection.SuspendLayout()
        Me.gbCompilerErrorCorrection.SuspendLayout()
        Me.flpCompilerErrorCorrection2.SuspendLayout()
        Me.flpCompilerErrorCorrection3.SuspendLayout()
        Me.flpCompilerPasses.SuspendLayout()
        CType(Me.nudCompilerPasses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel14.SuspendLayout()
        Me.tpEncoding.SuspendLayout()
        Me.flpEncoding.SuspendLayout()
        Me.gbEncoding.SuspendLayout()
        Me.flpEncoding2.SuspendLayout()
        Me.FlowLayoutPanel12.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.gbDiagnostics.SuspendLayout()
        Me.FlowLayoutPanel8.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.FlowLayoutPanel13.SuspendLayout()
        Me.flpBottom.SuspendLayout()
        CType(Me.splcOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcOptions.Panel1.SuspendLayout()
        Me.splcOptions.Panel2.SuspendLayout()
        Me.splcOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'CSharpSyntaxLanguage1
        '
        Me.CSharpSyntaxLanguage1.ErrorDisplayEnabled = False
        '
        'tcOptions
        '
        Me.tcOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcOptions.Controls.Add(Me.tpGeneral)
        Me.tcOptions.Controls.Add(Me.tpVBNamespace)
        Me.tcOptions.Controls.Add(Me.tpWith)
        Me.tcOptions.Controls.Add(Me.tpCSharpIndentation)
        Me.tcOptions.Controls.Add(Me.TabPage1)
        Me.tcOptions.Controls.Add(Me.tpProgramFlow)
        Me.tcOptions.Controls.Add(Me.tpNotesAndProblems)
        Me.tcOptions.Controls.Add(Me.tpTargetFolder)
        Me.tcOptions.Controls.Add(Me.tpLinkedFiles)
        Me.tcOptions.Controls.Add(Me.tpStringSubstitution)
        Me.tcOptions.Controls.Add(Me.tpVariableInitialization)
        Me.tcOptions.Controls.Add(Me.tpCompilerErrorCorrection)
        Me.tcOptions.Controls.Add(Me.tpEncoding)
        Me.tcOptions.Controls.Add(Me.TabPage2)
        Me.tcOptions.ImageList = Me.ImageList1
        Me.tcOptions.Location = New System.Drawing.Point(32, 72)
        Me.tcOptions.Name = "tcOptions"
        Me.tcOptions.SelectedIndex = 0
        Me.tcOptions.Size = New System.Drawing.Size(672, 499)
        Me.tcOptions.TabIndex = 1
        '
        'tpGeneral
        '
        Me.tpGeneral.BackColor = System.Drawing.Color.Transparent
        Me.tpGeneral.Controls.Add(Me.flpGeneral)
        Me.tpGeneral.ImageIndex = 3
        Me.tpGeneral.Location = New System.Drawing.Point(4, 29)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(664, 466)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'flpGeneral
        '
        Me.flpGeneral.AutoSize = True
        Me.flpGeneral.Controls.Add(Me.gbRefAndOutArguments)
        Me.flpGeneral.Controls.Add(Me.gbMisc)
        Me.flpGeneral.Controls.Add(Me.gbPlusMinus)
        Me.flpGeneral.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpGeneral.Location = New System.Drawing.Point(0, 0)
        Me.flpGeneral.Name = "flpGeneral"
        Me.flpGeneral.Size = New System.Drawing.Size(811, 555)
        Me.flpGeneral.TabIndex = 12
        Me.flpGeneral.WrapContents = False
        '
        'gbRefAndOutArguments
        '
        Me.gbRefAndOutArguments.Controls.Add(Me.flpRefAndOut)
        Me.gbRefAndOutArguments.Location = New System.Drawing.Point(3, 3)
        Me.gbRefAndOutArguments.Name = "gbRefAndOutArguments"
        Me.gbRefAndOutArguments.Size = New System.Drawing.Size(782, 92)
        Me.gbRefAndOutArguments.TabIndex = 25
        Me.gbRefAndOutArguments.TabStop = False
        Me.gbRefAndOutArguments.Text = "Ref and out arguments"
        '
        'flpRefAndOut
        '
        Me.flpRefAndOut.AutoSize = True
        Me.flpRefAndOut.Controls.Add(Me.chkCreateTempForRef)
        Me.flpRefAndOut.Controls.Add(Me.chkChangeByRefToByVal)
        Me.flpRefAndOut.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpRefAndOut.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpRefAndOut.Location = New System.Drawing.Point(3, 22)
        Me.flpRefAndOut.Name = "flpRefAndOut"
        Me.flpRefAndOut.Size = New System.Drawing.Size(776, 60)
        Me.flpRefAndOut.TabIndex = 16
        Me.flpRefAndOut.WrapContents = False
        '
        'chkCreateTempForRef
        '
        Me.chkCreateTempForRef.AutoSize = True
        Me.chkCreateTempForRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreateTempForRef.Location = New System.Drawing.Point(3, 3)
        Me.chkCreateTempForRef.Name = "chkCreateTempForRef"
        Me.chkCreateTempForRef.Size = New System.Drawing.Size(541, 24)
        Me.chkCreateTempForRef.TabIndex = 8
        Me.chkCreateTempForRef.Text = "Create temporary variables for ""ref"" and ""out"" arguments as needed."
        '
        'chkChangeByRefToByVal
        '
        Me.chkChangeByRefToByVal.AutoSize = True
        Me.chkChangeByRefToByVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkChangeByRefToByVal.Location = New System.Drawing.Point(3, 33)
        Me.chkChangeByRefToByVal.Name = "chkChangeByRefToByVal"
        Me.chkChangeByRefToByVal.Size = New System.Drawing.Size(624, 24)
        Me.chkChangeByRefToByVal.TabIndex = 9
        Me.chkChangeByRefToByVal.Text = "Convert ByRef parameters to value parameters if not updated in called method."
        '
        'gbMisc
        '
        Me.gbMisc.Controls.Add(Me.FlowLayoutPanel7)
        Me.gbMisc.Location = New System.Drawing.Point(3, 101)
        Me.gbMisc.Name = "gbMisc"
        Me.gbMisc.Size = New System.Drawing.Size(782, 312)
        Me.gbMisc.TabIndex = 24
        Me.gbMisc.TabStop = False
        Me.gbMisc.Text = "Misc"
        '
        'FlowLayoutPanel7
        '
        Me.FlowLayoutPanel7.Controls.Add(Me.chkNonStaticInitializers)
        Me.FlowLayoutPanel7.Controls.Add(Me.chkDeadCode)
        Me.FlowLayoutPanel7.Controls.Add(Me.chkMissingXmlComment)
        Me.FlowLayoutPanel7.Controls.Add(Me.chkUseDynamic)
        Me.FlowLayoutPanel7.Controls.Add(Me.chkReferenceEquals)
        Me.FlowLayoutPanel7.Controls.Add(Me.Label8)
        Me.FlowLayoutPanel7.Controls.Add(Me.udNbrParallelProcesses)
        Me.FlowLayoutPanel7.Controls.Add(Me.chkConvertToShortCircuit)
        Me.FlowLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel7.Location = New System.Drawing.Point(3, 22)
        Me.FlowLayoutPanel7.Name = "FlowLayoutPanel7"
        Me.FlowLayoutPanel7.Size = New System.Drawing.Size(776, 275)
        Me.FlowLayoutPanel7.TabIndex = 16
        '
        'chkNonStaticInitializers
        '
        Me.chkNonStaticInitializers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNonStaticInitializers.Location = New System.Drawing.Point(3, 3)
        Me.chkNonStaticInitializers.Name = "chkNonStaticInitializers"
        Me.chkNonStaticInitializers.Size = New System.Drawing.Size(1600, 25)
        Me.chkNonStaticInitializers.TabIndex = 11
        Me.chkNonStaticInitializers.Text = "Put non-static initializers into class constructors.  This prevents CS0236 error" & _
    "s."
        '
        'chkDeadCode
        '
        Me.chkDeadCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeadCode.Location = New System.Drawing.Point(3, 34)
        Me.chkDeadCode.Name = "chkDeadCode"
        Me.chkDeadCode.Size = New System.Drawing.Size(1120, 25)
        Me.chkDeadCode.TabIndex = 10
        Me.chkDeadCode.Text = "Detect and comment out unreachable code."
        '
        'chkMissingXmlComment
        '
        Me.chkMissingXmlComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMissingXmlComment.Location = New System.Drawing.Point(3, 65)
        Me.chkMissingXmlComment.Name = "chkMissingXmlComment"
        Me.chkMissingXmlComment.Size = New System.Drawing.Size(1120, 24)
        Me.chkMissingXmlComment.TabIndex = 12
        Me.chkMissingXmlComment.Text = "Suppress missing XML comment warnings (CS1591)."
        '
        'chkUseDynamic
        '
        Me.chkUseDynamic.Location = New System.Drawing.Point(3, 95)
        Me.chkUseDynamic.Name = "chkUseDynamic"
        Me.chkUseDynamic.Size = New System.Drawing.Size(1120, 27)
        Me.chkUseDynamic.TabIndex = 16
        Me.chkUseDynamic.Text = "Use dynamic variables to prevent late binding errors (VB2010 and above)"
        Me.chkUseDynamic.UseVisualStyleBackColor = True
        '
        'chkReferenceEquals
        '
        Me.chkReferenceEquals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReferenceEquals.Location = New System.Drawing.Point(3, 128)
        Me.chkReferenceEquals.Name = "chkReferenceEquals"
        Me.chkReferenceEquals.Size = New System.Drawing.Size(1056, 24)
        Me.chkReferenceEquals.TabIndex = 17
        Me.chkReferenceEquals.Text = "Change Is and IsNothing to ReferenceEquals (overrides IsNothing setting in VB Na" & _
    "mespace options)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 155)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(485, 35)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Nbr parallel processes (used when converting multiple projects)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udNbrParallelProcesses
        '
        Me.udNbrParallelProcesses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.udNbrParallelProcesses.Location = New System.Drawing.Point(494, 161)
        Me.udNbrParallelProcesses.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.udNbrParallelProcesses.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udNbrParallelProcesses.Name = "udNbrParallelProcesses"
        Me.udNbrParallelProcesses.Size = New System.Drawing.Size(70, 26)
        Me.udNbrParallelProcesses.TabIndex = 14
        Me.udNbrParallelProcesses.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkConvertToShortCircuit
        '
        Me.chkConvertToShortCircuit.Location = New System.Drawing.Point(3, 193)
        Me.chkConvertToShortCircuit.Name = "chkConvertToShortCircuit"
        Me.chkConvertToShortCircuit.Size = New System.Drawing.Size(656, 31)
        Me.chkConvertToShortCircuit.TabIndex = 18
        Me.chkConvertToShortCircuit.Text = "Convert And/Or to short-circuit boolean operators &&&& and ||"
        Me.chkConvertToShortCircuit.UseVisualStyleBackColor = True
        '
        'gbPlusMinus
        '
        Me.gbPlusMinus.Controls.Add(Me.flpPlusMinus)
        Me.gbPlusMinus.Location = New System.Drawing.Point(3, 419)
        Me.gbPlusMinus.Name = "gbPlusMinus"
        Me.gbPlusMinus.Size = New System.Drawing.Size(782, 95)
        Me.gbPlusMinus.TabIndex = 23
        Me.gbPlusMinus.TabStop = False
        Me.gbPlusMinus.Text = "++ and -- operators"
        '
        'flpPlusMinus
        '
        Me.flpPlusMinus.AutoSize = True
        Me.flpPlusMinus.Controls.Add(Me.chkPlusPlus)
        Me.flpPlusMinus.Controls.Add(Me.chkMinusMinus)
        Me.flpPlusMinus.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpPlusMinus.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpPlusMinus.Location = New System.Drawing.Point(3, 22)
        Me.flpPlusMinus.Name = "flpPlusMinus"
        Me.flpPlusMinus.Size = New System.Drawing.Size(776, 60)
        Me.flpPlusMinus.TabIndex = 16
        Me.flpPlusMinus.WrapContents = False
        '
        'chkPlusPlus
        '
        Me.chkPlusPlus.AutoSize = True
        Me.chkPlusPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPlusPlus.Location = New System.Drawing.Point(3, 3)
        Me.chkPlusPlus.Name = "chkPlusPlus"
        Me.chkPlusPlus.Size = New System.Drawing.Size(305, 24)
        Me.chkPlusPlus.TabIndex = 14
        Me.chkPlusPlus.Text = "Change X = X + 1 and X +=1 to X++"
        '
        'chkMinusMinus
        '
        Me.chkMinusMinus.AutoSize = True
        Me.chkMinusMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMinusMinus.Location = New System.Drawing.Point(3, 33)
        Me.chkMinusMinus.Name = "chkMinusMinus"
        Me.chkMinusMinus.Size = New System.Drawing.Size(289, 24)
        Me.chkMinusMinus.TabIndex = 15
        Me.chkMinusMinus.Text = "Change X = X - 1 and X -=1 to X--"
        '
        'tpVBNamespace
        '
        Me.tpVBNamespace.BackColor = System.Drawing.Color.Transparent
        Me.tpVBNamespace.Controls.Add(Me.flpVbNamespace)
        Me.tpVBNamespace.ImageIndex = 1
        Me.tpVBNamespace.Location = New System.Drawing.Point(4, 29)
        Me.tpVBNamespace.Name = "tpVBNamespace"
        Me.tpVBNamespace.Size = New System.Drawing.Size(664, 466)
        Me.tpVBNamespace.TabIndex = 1
        Me.tpVBNamespace.Text = "VB Namespace"
        Me.tpVBNamespace.UseVisualStyleBackColor = True
        '
        'flpVbNamespace
        '
        Me.flpVbNamespace.AutoSize = True
        Me.flpVbNamespace.Controls.Add(Me.gbReduceDependencies)
        Me.flpVbNamespace.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpVbNamespace.Location = New System.Drawing.Point(0, 0)
        Me.flpVbNamespace.Name = "flpVbNamespace"
        Me.flpVbNamespace.Size = New System.Drawing.Size(546, 678)
        Me.flpVbNamespace.TabIndex = 30
        Me.flpVbNamespace.WrapContents = False
        '
        'gbReduceDependencies
        '
        Me.gbReduceDependencies.Controls.Add(Me.flpReduceDependenciesOnVbNamespace)
        Me.gbReduceDependencies.Location = New System.Drawing.Point(3, 3)
        Me.gbReduceDependencies.Name = "gbReduceDependencies"
        Me.gbReduceDependencies.Size = New System.Drawing.Size(536, 661)
        Me.gbReduceDependencies.TabIndex = 29
        Me.gbReduceDependencies.TabStop = False
        Me.gbReduceDependencies.Text = "Reduce dependencies on the VB namespace"
        '
        'flpReduceDependenciesOnVbNamespace
        '
        Me.flpReduceDependenciesOnVbNamespace.AutoSize = True
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkIsNothing)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkChr)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkJoin)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkSplit)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkLen)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkMsgBox)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkReplace)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkUCase)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkUBound)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkMid)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkLCase)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkLBound)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkTrim)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkLeft)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkIIF)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkLTrim)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkRight)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkInStr)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkRTrim)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.chkFormatCurrency)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.flpVbNamespaceSelectAllNone)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.Label15)
        Me.flpReduceDependenciesOnVbNamespace.Controls.Add(Me.flpConvertVbCrLf)
        Me.flpReduceDependenciesOnVbNamespace.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpReduceDependenciesOnVbNamespace.Location = New System.Drawing.Point(5, 23)
        Me.flpReduceDependenciesOnVbNamespace.Name = "flpReduceDependenciesOnVbNamespace"
        Me.flpReduceDependenciesOnVbNamespace.Size = New System.Drawing.Size(795, 861)
        Me.flpReduceDependenciesOnVbNamespace.TabIndex = 25
        Me.flpReduceDependenciesOnVbNamespace.WrapContents = False
        '
        'chkIsNothing
        '
        Me.chkIsNothing.AutoSize = True
        Me.chkIsNothing.Location = New System.Drawing.Point(3, 1)
        Me.chkIsNothing.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkIsNothing.Name = "chkIsNothing"
        Me.chkIsNothing.Size = New System.Drawing.Size(268, 24)
        Me.chkIsNothing.TabIndex = 1
        Me.chkIsNothing.Text = "Convert IsNothing(x) to (x == null)"
        '
        'chkChr
        '
        Me.chkChr.AutoSize = True
        Me.chkChr.Location = New System.Drawing.Point(3, 26)
        Me.chkChr.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkChr.Name = "chkChr"
        Me.chkChr.Size = New System.Drawing.Size(261, 24)
        Me.chkChr.TabIndex = 2
        Me.chkChr.Text = "Convert Chr(x) to '\n', '\t', '\u', etc."
        '
        'chkJoin
        '
        Me.chkJoin.AutoSize = True
        Me.chkJoin.Location = New System.Drawing.Point(3, 51)
        Me.chkJoin.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkJoin.Name = "chkJoin"
        Me.chkJoin.Size = New System.Drawing.Size(319, 24)
        Me.chkJoin.TabIndex = 14
        Me.chkJoin.Text = "Convert Join(x(), del) to string.Join(del, x)"
        '
        'chkSplit
        '
        Me.chkSplit.AutoSize = True
        Me.chkSplit.Location = New System.Drawing.Point(3, 76)
        Me.chkSplit.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkSplit.Name = "chkSplit"
        Me.chkSplit.Size = New System.Drawing.Size(242, 24)
        Me.chkSplit.TabIndex = 13
        Me.chkSplit.Text = "Convert Split(x, a) to x.Split(a)"
        '
        'chkLen
        '
        Me.chkLen.AutoSize = True
        Me.chkLen.Location = New System.Drawing.Point(3, 101)
        Me.chkLen.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkLen.Name = "chkLen"
        Me.chkLen.Size = New System.Drawing.Size(221, 24)
        Me.chkLen.TabIndex = 3
        Me.chkLen.Text = "Convert Len(x) to x.Length"
        '
        'chkMsgBox
        '
        Me.chkMsgBox.AutoSize = True
        Me.chkMsgBox.Location = New System.Drawing.Point(3, 126)
        Me.chkMsgBox.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkMsgBox.Name = "chkMsgBox"
        Me.chkMsgBox.Size = New System.Drawing.Size(343, 24)
        Me.chkMsgBox.TabIndex = 15
        Me.chkMsgBox.Text = "Convert MsgBox(x) to MessageBox.Show(x)"
        '
        'chkReplace
        '
        Me.chkReplace.AutoSize = True
        Me.chkReplace.Location = New System.Drawing.Point(3, 151)
        Me.chkReplace.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkReplace.Name = "chkReplace"
        Me.chkReplace.Size = New System.Drawing.Size(332, 24)
        Me.chkReplace.TabIndex = 12
        Me.chkReplace.Text = "Convert Replace(x, a, b) to x.Replace(a, b)"
        '
        'chkUCase
        '
        Me.chkUCase.AutoSize = True
        Me.chkUCase.Location = New System.Drawing.Point(3, 176)
        Me.chkUCase.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkUCase.Name = "chkUCase"
        Me.chkUCase.Size = New System.Drawing.Size(265, 24)
        Me.chkUCase.TabIndex = 4
        Me.chkUCase.Text = "Convert UCase(x) to x.ToUpper()"
        '
        'chkUBound
        '
        Me.chkUBound.AutoSize = True
        Me.chkUBound.Location = New System.Drawing.Point(3, 201)
        Me.chkUBound.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkUBound.Name = "chkUBound"
        Me.chkUBound.Size = New System.Drawing.Size(275, 24)
        Me.chkUBound.TabIndex = 18
        Me.chkUBound.Text = "Convert UBound(x) to x.Length - 1"
        '
        'chkMid
        '
        Me.chkMid.AutoSize = True
        Me.chkMid.Location = New System.Drawing.Point(3, 226)
        Me.chkMid.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkMid.Name = "chkMid"
        Me.chkMid.Size = New System.Drawing.Size(445, 24)
        Me.chkMid.TabIndex = 11
        Me.chkMid.Text = "Convert Mid(x, start, length) to x.Substring(start - 1, length)"
        '
        'chkLCase
        '
        Me.chkLCase.AutoSize = True
        Me.chkLCase.Location = New System.Drawing.Point(3, 251)
        Me.chkLCase.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkLCase.Name = "chkLCase"
        Me.chkLCase.Size = New System.Drawing.Size(261, 24)
        Me.chkLCase.TabIndex = 5
        Me.chkLCase.Text = "Convert LCase(x) to x.ToLower()"
        '
        'chkLBound
        '
        Me.chkLBound.AutoSize = True
        Me.chkLBound.Location = New System.Drawing.Point(3, 276)
        Me.chkLBound.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkLBound.Name = "chkLBound"
        Me.chkLBound.Size = New System.Drawing.Size(198, 24)
        Me.chkLBound.TabIndex = 19
        Me.chkLBound.Text = "Convert LBound(x) to 0"
        '
        'chkTrim
        '
        Me.chkTrim.AutoSize = True
        Me.chkTrim.Location = New System.Drawing.Point(3, 301)
        Me.chkTrim.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkTrim.Name = "chkTrim"
        Me.chkTrim.Size = New System.Drawing.Size(214, 24)
        Me.chkTrim.TabIndex = 10
        Me.chkTrim.Text = "Convert Trim(x) to x.Trim()"
        '
        'chkLeft
        '
        Me.chkLeft.AutoSize = True
        Me.chkLeft.Location = New System.Drawing.Point(3, 326)
        Me.chkLeft.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkLeft.Name = "chkLeft"
        Me.chkLeft.Size = New System.Drawing.Size(363, 24)
        Me.chkLeft.TabIndex = 6
        Me.chkLeft.Text = "Convert Left(x, length) to x.Substring(0, length)"
        '
        'chkIIF
        '
        Me.chkIIF.AutoSize = True
        Me.chkIIF.Location = New System.Drawing.Point(3, 351)
        Me.chkIIF.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkIIF.Name = "chkIIF"
        Me.chkIIF.Size = New System.Drawing.Size(491, 24)
        Me.chkIIF.TabIndex = 20
        Me.chkIIF.Text = "Convert IIF(expr, truePart, falsePart) to expr ? truePart : falsePart"
        '
        'chkLTrim
        '
        Me.chkLTrim.AutoSize = True
        Me.chkLTrim.Location = New System.Drawing.Point(3, 376)
        Me.chkLTrim.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkLTrim.Name = "chkLTrim"
        Me.chkLTrim.Size = New System.Drawing.Size(258, 24)
        Me.chkLTrim.TabIndex = 9
        Me.chkLTrim.Text = "Convert LTrim(x) to x.TrimStart()"
        '
        'chkRight
        '
        Me.chkRight.AutoSize = True
        Me.chkRight.Location = New System.Drawing.Point(3, 401)
        Me.chkRight.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkRight.Name = "chkRight"
        Me.chkRight.Size = New System.Drawing.Size(482, 24)
        Me.chkRight.TabIndex = 7
        Me.chkRight.Text = "Convert Right(x, length) to x.Substring(x.Length - length, length)"
        '
        'chkInStr
        '
        Me.chkInStr.AutoSize = True
        Me.chkInStr.Location = New System.Drawing.Point(3, 426)
        Me.chkInStr.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkInStr.Name = "chkInStr"
        Me.chkInStr.Size = New System.Drawing.Size(293, 24)
        Me.chkInStr.TabIndex = 21
        Me.chkInStr.Text = "Convert InStr(x, y) to x.IndexOf(y) + 1"
        '
        'chkRTrim
        '
        Me.chkRTrim.AutoSize = True
        Me.chkRTrim.Location = New System.Drawing.Point(3, 451)
        Me.chkRTrim.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.chkRTrim.Name = "chkRTrim"
        Me.chkRTrim.Size = New System.Drawing.Size(255, 24)
        Me.chkRTrim.TabIndex = 8
        Me.chkRTrim.Text = "Convert RTrim(x) to x.TrimEnd()"
        '
        'chkFormatCurrency
        '
        Me.chkFormatCurrency.AutoSize = True
        Me.chkFormatCurrency.Location = New System.Drawing.Point(3, 476)
        Me.chkFormatCurrency.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.chkFormatCurrency.Name = "chkFormatCurrency"
        Me.chkFormatCurrency.Size = New System.Drawing.Size(412, 24)
        Me.chkFormatCurrency.TabIndex = 25
        Me.chkFormatCurrency.Text = "Convert FormatCurrency(x) to string.Format(""{0:C}"", x)"
        '
        'flpVbNamespaceSelectAllNone
        '
        Me.flpVbNamespaceSelectAllNone.AutoSize = True
        Me.flpVbNamespaceSelectAllNone.Controls.Add(Me.llSelectAllVBNamespace)
        Me.flpVbNamespaceSelectAllNone.Controls.Add(Me.llSelectNoneVBNamespace)
        Me.flpVbNamespaceSelectAllNone.Location = New System.Drawing.Point(0, 506)
        Me.flpVbNamespaceSelectAllNone.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.flpVbNamespaceSelectAllNone.Name = "flpVbNamespaceSelectAllNone"
        Me.flpVbNamespaceSelectAllNone.Size = New System.Drawing.Size(183, 20)
        Me.flpVbNamespaceSelectAllNone.TabIndex = 22
        Me.flpVbNamespaceSelectAllNone.WrapContents = False
        '
        'llSelectAllVBNamespace
        '
        Me.llSelectAllVBNamespace.AutoSize = True
        Me.llSelectAllVBNamespace.Location = New System.Drawing.Point(3, 0)
        Me.llSelectAllVBNamespace.Name = "llSelectAllVBNamespace"
        Me.llSelectAllVBNamespace.Size = New System.Drawing.Size(75, 20)
        Me.llSelectAllVBNamespace.TabIndex = 22
        Me.llSelectAllVBNamespace.TabStop = True
        Me.llSelectAllVBNamespace.Text = "Select All"
        '
        'llSelectNoneVBNamespace
        '
        Me.llSelectNoneVBNamespace.AutoSize = True
        Me.llSelectNoneVBNamespace.Location = New System.Drawing.Point(84, 0)
        Me.llSelectNoneVBNamespace.Name = "llSelectNoneVBNamespace"
        Me.llSelectNoneVBNamespace.Size = New System.Drawing.Size(96, 20)
        Me.llSelectNoneVBNamespace.TabIndex = 23
        Me.llSelectNoneVBNamespace.TabStop = True
        Me.llSelectNoneVBNamespace.Text = "Select None"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 529)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 20)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "     "
        '
        'flpConvertVbCrLf
        '
        Me.flpConvertVbCrLf.AutoSize = True
        Me.flpConvertVbCrLf.Controls.Add(Me.Label6)
        Me.flpConvertVbCrLf.Controls.Add(Me.cboVbCrLf)
        Me.flpConvertVbCrLf.Location = New System.Drawing.Point(0, 552)
        Me.flpConvertVbCrLf.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.flpConvertVbCrLf.Name = "flpConvertVbCrLf"
        Me.flpConvertVbCrLf.Size = New System.Drawing.Size(455, 34)
        Me.flpConvertVbCrLf.TabIndex = 23
        Me.flpConvertVbCrLf.WrapContents = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Location = New System.Drawing.Point(3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 34)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "Convert vbCrLf to:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboVbCrLf
        '
        Me.cboVbCrLf.Items.AddRange(New Object() {"\r\n", "System.Environment.NewLine"})
        Me.cboVbCrLf.Location = New System.Drawing.Point(145, 3)
        Me.cboVbCrLf.Name = "cboVbCrLf"
        Me.cboVbCrLf.Size = New System.Drawing.Size(307, 28)
        Me.cboVbCrLf.TabIndex = 24
        '
        'tpWith
        '
        Me.tpWith.BackColor = System.Drawing.Color.Transparent
        Me.tpWith.Controls.Add(Me.flpWith)
        Me.tpWith.ImageIndex = 2
        Me.tpWith.Location = New System.Drawing.Point(4, 29)
        Me.tpWith.Name = "tpWith"
        Me.tpWith.Size = New System.Drawing.Size(664, 466)
        Me.tpWith.TabIndex = 2
        Me.tpWith.Text = "With"
        Me.tpWith.UseVisualStyleBackColor = True
        '
        'flpWith
        '
        Me.flpWith.Controls.Add(Me.gbWith)
        Me.flpWith.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpWith.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpWith.Location = New System.Drawing.Point(0, 0)
        Me.flpWith.Name = "flpWith"
        Me.flpWith.Size = New System.Drawing.Size(664, 466)
        Me.flpWith.TabIndex = 15
        Me.flpWith.WrapContents = False
        '
        'gbWith
        '
        Me.gbWith.Controls.Add(Me.flpWithStatements)
        Me.gbWith.Location = New System.Drawing.Point(3, 3)
        Me.gbWith.Name = "gbWith"
        Me.gbWith.Size = New System.Drawing.Size(933, 630)
        Me.gbWith.TabIndex = 14
        Me.gbWith.TabStop = False
        Me.gbWith.Text = "With statements"
        '
        'flpWithStatements
        '
        Me.flpWithStatements.AutoSize = True
        Me.flpWithStatements.Controls.Add(Me.Label4)
        Me.flpWithStatements.Controls.Add(Me.FlowLayoutPanel9)
        Me.flpWithStatements.Controls.Add(Me.Label16)
        Me.flpWithStatements.Controls.Add(Me.lblWithCode)
        Me.flpWithStatements.Controls.Add(Me.flpWithCode)
        Me.flpWithStatements.Dock = System.Windows.Forms.DockStyle.Top
        Me.flpWithStatements.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpWithStatements.Location = New System.Drawing.Point(3, 22)
        Me.flpWithStatements.Name = "flpWithStatements"
        Me.flpWithStatements.Size = New System.Drawing.Size(927, 544)
        Me.flpWithStatements.TabIndex = 14
        Me.flpWithStatements.WrapContents = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(691, 23)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Create a Temporary Variable if the With Clause is a:"
        '
        'FlowLayoutPanel9
        '
        Me.FlowLayoutPanel9.AutoSize = True
        Me.FlowLayoutPanel9.Controls.Add(Me.chkWithVariable)
        Me.FlowLayoutPanel9.Controls.Add(Me.chkWithProperty)
        Me.FlowLayoutPanel9.Controls.Add(Me.chkWithMethod)
        Me.FlowLayoutPanel9.Controls.Add(Me.chkWithUnknown)
        Me.FlowLayoutPanel9.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel9.Location = New System.Drawing.Point(30, 26)
        Me.FlowLayoutPanel9.Margin = New System.Windows.Forms.Padding(30, 3, 3, 3)
        Me.FlowLayoutPanel9.Name = "FlowLayoutPanel9"
        Me.FlowLayoutPanel9.Size = New System.Drawing.Size(108, 120)
        Me.FlowLayoutPanel9.TabIndex = 6
        Me.FlowLayoutPanel9.WrapContents = False
        '
        'chkWithVariable
        '
        Me.chkWithVariable.AutoSize = True
        Me.chkWithVariable.Location = New System.Drawing.Point(3, 3)
        Me.chkWithVariable.Name = "chkWithVariable"
        Me.chkWithVariable.Size = New System.Drawing.Size(93, 24)
        Me.chkWithVariable.TabIndex = 6
        Me.chkWithVariable.Text = "Variable"
        '
        'chkWithProperty
        '
        Me.chkWithProperty.AutoSize = True
        Me.chkWithProperty.Location = New System.Drawing.Point(3, 33)
        Me.chkWithProperty.Name = "chkWithProperty"
        Me.chkWithProperty.Size = New System.Drawing.Size(94, 24)
        Me.chkWithProperty.TabIndex = 7
        Me.chkWithProperty.Text = "Property"
        '
        'chkWithMethod
        '
        Me.chkWithMethod.AutoSize = True
        Me.chkWithMethod.Location = New System.Drawing.Point(3, 63)
        Me.chkWithMethod.Name = "chkWithMethod"
        Me.chkWithMethod.Size = New System.Drawing.Size(89, 24)
        Me.chkWithMethod.TabIndex = 8
        Me.chkWithMethod.Text = "Method"
        '
        'chkWithUnknown
        '
        Me.chkWithUnknown.AutoSize = True
        Me.chkWithUnknown.Location = New System.Drawing.Point(3, 93)
        Me.chkWithUnknown.Name = "chkWithUnknown"
        Me.chkWithUnknown.Size = New System.Drawing.Size(102, 24)
        Me.chkWithUnknown.TabIndex = 9
        Me.chkWithUnknown.Text = "Unknown"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 149)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(13, 20)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = " "
        '
        'lblWithCode
        '
        Me.lblWithCode.Location = New System.Drawing.Point(3, 169)
        Me.lblWithCode.Name = "lblWithCode"
        Me.lblWithCode.Size = New System.Drawing.Size(659, 47)
        Me.lblWithCode.TabIndex = 10
        Me.lblWithCode.Text = "A temporary variable should be created if there is any chance of a side effect in" & _
    " the With clause.  For example, the following should be converted using a tempo" & _
    "rary variable:  "
        '
        'flpWithCode
        '
        Me.flpWithCode.AutoSize = True
        Me.flpWithCode.Controls.Add(Me.PictureBox2)
        Me.flpWithCode.Controls.Add(Me.Label17)
        Me.flpWithCode.Controls.Add(Me.PictureBox1)
        Me.flpWithCode.Location = New System.Drawing.Point(3, 219)
        Me.flpWithCode.Name = "flpWithCode"
        Me.flpWithCode.Size = New System.Drawing.Size(882, 322)
        Me.flpWithCode.TabIndex = 12
        Me.flpWithCode.WrapContents = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(3, 3, 1, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(320, 164)
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(324, 0)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 20)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = " "
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(338, 3)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(1, 3, 3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(541, 316)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'tpCSharpIndentation
        '
        Me.tpCSharpIndentation.Controls.Add(Me.splcCSharpIndentation)
        Me.tpCSharpIndentation.ImageIndex = 5
        Me.tpCSharpIndentation.Location = New System.Drawing.Point(4, 29)
        Me.tpCSharpIndentation.Name = "tpCSharpIndentation"
        Me.tpCSharpIndentation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCSharpIndentation.Size = New System.Drawing.Size(664, 466)
        Me.tpCSharpIndentation.TabIndex = 3
        Me.tpCSharpIndentation.Text = "C# Indentation"
        Me.tpCSharpIndentation.UseVisualStyleBackColor = True
        '
        'splcCSharpIndentation
        '
        Me.splcCSharpIndentation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcCSharpIndentation.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splcCSharpIndentation.Location = New System.Drawing.Point(3, 3)
        Me.splcCSharpIndentation.Name = "splcCSharpIndentation"
        '
        'splcCSharpIndentation.Panel1
        '
        Me.splcCSharpIndentation.Panel1.Controls.Add(Me.flpIndentation)
        '
        'splcCSharpIndentation.Panel2
        '
        Me.splcCSharpIndentation.Panel2.Controls.Add(Me.gbCSharpCodeIndent)
        Me.splcCSharpIndentation.Size = New System.Drawing.Size(658, 460)
        Me.splcCSharpIndentation.SplitterDistance = 281
        Me.splcCSharpIndentation.TabIndex = 6
        '
        'flpIndentation
        '
        Me.flpIndentation.AutoSize = True
        Me.flpIndentation.Controls.Add(Me.grpIndentCharLength)
        Me.flpIndentation.Controls.Add(Me.grpIndentTheFollowing)
        Me.flpIndentation.Controls.Add(Me.grpGotoLabels)
        Me.flpIndentation.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpIndentation.Location = New System.Drawing.Point(0, 0)
        Me.flpIndentation.Name = "flpIndentation"
        Me.flpIndentation.Size = New System.Drawing.Size(443, 456)
        Me.flpIndentation.TabIndex = 4
        Me.flpIndentation.WrapContents = False
        '
        'grpIndentCharLength
        '
        Me.grpIndentCharLength.Controls.Add(Me.flpIndentCharLength)
        Me.grpIndentCharLength.Location = New System.Drawing.Point(3, 3)
        Me.grpIndentCharLength.Name = "grpIndentCharLength"
        Me.grpIndentCharLength.Size = New System.Drawing.Size(432, 79)
        Me.grpIndentCharLength.TabIndex = 12
        Me.grpIndentCharLength.TabStop = False
        Me.grpIndentCharLength.Text = "Indentation character and length"
        '
        'flpIndentCharLength
        '
        Me.flpIndentCharLength.AutoSize = True
        Me.flpIndentCharLength.Controls.Add(Me.rbTabs)
        Me.flpIndentCharLength.Controls.Add(Me.rbSpaces)
        Me.flpIndentCharLength.Controls.Add(Me.Label18)
        Me.flpIndentCharLength.Controls.Add(Me.Label9)
        Me.flpIndentCharLength.Controls.Add(Me.udNbrIndents)
        Me.flpIndentCharLength.Controls.Add(Me.lblTabSpace)
        Me.flpIndentCharLength.Location = New System.Drawing.Point(16, 28)
        Me.flpIndentCharLength.Name = "flpIndentCharLength"
        Me.flpIndentCharLength.Size = New System.Drawing.Size(562, 47)
        Me.flpIndentCharLength.TabIndex = 11
        Me.flpIndentCharLength.WrapContents = False
        '
        'rbTabs
        '
        Me.rbTabs.AutoSize = True
        Me.rbTabs.Checked = True
        Me.rbTabs.Location = New System.Drawing.Point(3, 4)
        Me.rbTabs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.rbTabs.Name = "rbTabs"
        Me.rbTabs.Size = New System.Drawing.Size(69, 24)
        Me.rbTabs.TabIndex = 8
        Me.rbTabs.TabStop = True
        Me.rbTabs.Text = "Tabs"
        Me.rbTabs.UseVisualStyleBackColor = True
        '
        'rbSpaces
        '
        Me.rbSpaces.AutoSize = True
        Me.rbSpaces.Location = New System.Drawing.Point(78, 4)
        Me.rbSpaces.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.rbSpaces.Name = "rbSpaces"
        Me.rbSpaces.Size = New System.Drawing.Size(88, 24)
        Me.rbSpaces.TabIndex = 9
        Me.rbSpaces.Text = "Spaces"
        Me.rbSpaces.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(172, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(13, 20)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = " "
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(191, 6)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 20)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Indent"
        '
        'udNbrIndents
        '
        Me.udNbrIndents.Location = New System.Drawing.Point(252, 3)
        Me.udNbrIndents.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udNbrIndents.Name = "udNbrIndents"
        Me.udNbrIndents.Size = New System.Drawing.Size(60, 26)
        Me.udNbrIndents.TabIndex = 10
        Me.udNbrIndents.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblTabSpace
        '
        Me.lblTabSpace.AutoSize = True
        Me.lblTabSpace.Location = New System.Drawing.Point(316, 6)
        Me.lblTabSpace.Margin = New System.Windows.Forms.Padding(1, 6, 3, 0)
        Me.lblTabSpace.Name = "lblTabSpace"
        Me.lblTabSpace.Size = New System.Drawing.Size(32, 20)
        Me.lblTabSpace.TabIndex = 10
        Me.lblTabSpace.Text = "tab"
        '
        'grpIndentTheFollowing
        '
        Me.grpIndentTheFollowing.Controls.Add(Me.flpIndent)
        Me.grpIndentTheFollowing.Location = New System.Drawing.Point(3, 88)
        Me.grpIndentTheFollowing.Name = "grpIndentTheFollowing"
        Me.grpIndentTheFollowing.Size = New System.Drawing.Size(432, 174)
        Me.grpIndentTheFollowing.TabIndex = 11
        Me.grpIndentTheFollowing.TabStop = False
        Me.grpIndentTheFollowing.Text = "Indent the following"
        '
        'flpIndent
        '
        Me.flpIndent.AutoSize = True
        Me.flpIndent.Controls.Add(Me.chkIndentBlockContents)
        Me.flpIndent.Controls.Add(Me.chkIndentCaseLabels)
        Me.flpIndent.Controls.Add(Me.chkIndentCaseContents)
        Me.flpIndent.Controls.Add(Me.chkIndentOpeningClosingBraces)
        Me.flpIndent.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpIndent.Location = New System.Drawing.Point(16, 28)
        Me.flpIndent.Name = "flpIndent"
        Me.flpIndent.Size = New System.Drawing.Size(379, 175)
        Me.flpIndent.TabIndex = 7
        Me.flpIndent.WrapContents = False
        '
        'chkIndentBlockContents
        '
        Me.chkIndentBlockContents.AutoSize = True
        Me.chkIndentBlockContents.Location = New System.Drawing.Point(3, 3)
        Me.chkIndentBlockContents.Name = "chkIndentBlockContents"
        Me.chkIndentBlockContents.Size = New System.Drawing.Size(140, 24)
        Me.chkIndentBlockContents.TabIndex = 11
        Me.chkIndentBlockContents.Text = "Block contents"
        Me.chkIndentBlockContents.UseVisualStyleBackColor = True
        '
        'chkIndentCaseLabels
        '
        Me.chkIndentCaseLabels.AutoSize = True
        Me.chkIndentCaseLabels.Location = New System.Drawing.Point(3, 33)
        Me.chkIndentCaseLabels.Name = "chkIndentCaseLabels"
        Me.chkIndentCaseLabels.Size = New System.Drawing.Size(117, 24)
        Me.chkIndentCaseLabels.TabIndex = 12
        Me.chkIndentCaseLabels.Text = "Case labels"
        Me.chkIndentCaseLabels.UseVisualStyleBackColor = True
        '
        'chkIndentCaseContents
        '
        Me.chkIndentCaseContents.AutoSize = True
        Me.chkIndentCaseContents.Location = New System.Drawing.Point(3, 63)
        Me.chkIndentCaseContents.Name = "chkIndentCaseContents"
        Me.chkIndentCaseContents.Size = New System.Drawing.Size(138, 24)
        Me.chkIndentCaseContents.TabIndex = 13
        Me.chkIndentCaseContents.Text = "Case contents"
        Me.chkIndentCaseContents.UseVisualStyleBackColor = True
        '
        'chkIndentOpeningClosingBraces
        '
        Me.chkIndentOpeningClosingBraces.AutoSize = True
        Me.chkIndentOpeningClosingBraces.Location = New System.Drawing.Point(3, 93)
        Me.chkIndentOpeningClosingBraces.Name = "chkIndentOpeningClosingBraces"
        Me.chkIndentOpeningClosingBraces.Size = New System.Drawing.Size(231, 24)
        Me.chkIndentOpeningClosingBraces.TabIndex = 14
        Me.chkIndentOpeningClosingBraces.Text = "Opening and closing braces"
        Me.chkIndentOpeningClosingBraces.UseVisualStyleBackColor = True
        '
        'grpGotoLabels
        '
        Me.grpGotoLabels.Controls.Add(Me.flpGotoLabels)
        Me.grpGotoLabels.Location = New System.Drawing.Point(3, 268)
        Me.grpGotoLabels.Name = "grpGotoLabels"
        Me.grpGotoLabels.Size = New System.Drawing.Size(432, 142)
        Me.grpGotoLabels.TabIndex = 7
        Me.grpGotoLabels.TabStop = False
        Me.grpGotoLabels.Text = "Goto labels"
        '
        'flpGotoLabels
        '
        Me.flpGotoLabels.AutoSize = True
        Me.flpGotoLabels.Controls.Add(Me.rbLabelsDontIndent)
        Me.flpGotoLabels.Controls.Add(Me.rbLabelsIndentNormally)
        Me.flpGotoLabels.Controls.Add(Me.rbLabelsOneIndentationLess)
        Me.flpGotoLabels.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpGotoLabels.Location = New System.Drawing.Point(16, 28)
        Me.flpGotoLabels.Name = "flpGotoLabels"
        Me.flpGotoLabels.Size = New System.Drawing.Size(440, 131)
        Me.flpGotoLabels.TabIndex = 3
        Me.flpGotoLabels.WrapContents = False
        '
        'rbLabelsDontIndent
        '
        Me.rbLabelsDontIndent.AutoSize = True
        Me.rbLabelsDontIndent.Checked = True
        Me.rbLabelsDontIndent.Location = New System.Drawing.Point(3, 3)
        Me.rbLabelsDontIndent.Name = "rbLabelsDontIndent"
        Me.rbLabelsDontIndent.Size = New System.Drawing.Size(130, 24)
        Me.rbLabelsDontIndent.TabIndex = 15
        Me.rbLabelsDontIndent.TabStop = True
        Me.rbLabelsDontIndent.Text = "Do not indent"
        Me.rbLabelsDontIndent.UseVisualStyleBackColor = True
        '
        'rbLabelsIndentNormally
        '
        Me.rbLabelsIndentNormally.AutoSize = True
        Me.rbLabelsIndentNormally.Location = New System.Drawing.Point(3, 33)
        Me.rbLabelsIndentNormally.Name = "rbLabelsIndentNormally"
        Me.rbLabelsIndentNormally.Size = New System.Drawing.Size(142, 24)
        Me.rbLabelsIndentNormally.TabIndex = 16
        Me.rbLabelsIndentNormally.Text = "Indent normally"
        Me.rbLabelsIndentNormally.UseVisualStyleBackColor = True
        '
        'rbLabelsOneIndentationLess
        '
        Me.rbLabelsOneIndentationLess.AutoSize = True
        Me.rbLabelsOneIndentationLess.Location = New System.Drawing.Point(3, 63)
        Me.rbLabelsOneIndentationLess.Name = "rbLabelsOneIndentationLess"
        Me.rbLabelsOneIndentationLess.Size = New System.Drawing.Size(269, 24)
        Me.rbLabelsOneIndentationLess.TabIndex = 17
        Me.rbLabelsOneIndentationLess.Text = "One indentation less than current"
        Me.rbLabelsOneIndentationLess.UseVisualStyleBackColor = True
        '
        'gbCSharpCodeIndent
        '
        Me.gbCSharpCodeIndent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gbCSharpCodeIndent.Controls.Add(Me.seIndentation)
        Me.gbCSharpCodeIndent.Controls.Add(Me.chkShowWhitespace)
        Me.gbCSharpCodeIndent.Location = New System.Drawing.Point(16, 4)
        Me.gbCSharpCodeIndent.Name = "gbCSharpCodeIndent"
        Me.gbCSharpCodeIndent.Size = New System.Drawing.Size(352, 453)
        Me.gbCSharpCodeIndent.TabIndex = 5
        Me.gbCSharpCodeIndent.TabStop = False
        Me.gbCSharpCodeIndent.Text = "Sample Formatted Code"
        '
        'seIndentation
        '
        Me.seIndentation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Document1.Language = Me.CSharpSyntaxLanguage1
        Document1.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document1.Text = resources.GetString("Document1.Text")
        Me.seIndentation.Document = Document1
        Me.seIndentation.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.seIndentation.LineNumberMarginWidth = 10
        Me.seIndentation.Location = New System.Drawing.Point(10, 28)
        Me.seIndentation.Name = "seIndentation"
        VisualStudio2005SyntaxEditorRenderer1.ResetAllPropertiesOnSystemColorChange = False
        Me.seIndentation.Renderer = VisualStudio2005SyntaxEditorRenderer1
        Me.seIndentation.Size = New System.Drawing.Size(331, 382)
        Me.seIndentation.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seIndentation.TabIndex = 18
        '
        'chkShowWhitespace
        '
        Me.chkShowWhitespace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowWhitespace.AutoSize = True
        Me.chkShowWhitespace.Location = New System.Drawing.Point(10, 420)
        Me.chkShowWhitespace.Name = "chkShowWhitespace"
        Me.chkShowWhitespace.Size = New System.Drawing.Size(159, 24)
        Me.chkShowWhitespace.TabIndex = 19
        Me.chkShowWhitespace.Text = "Show whitespace"
        Me.chkShowWhitespace.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.splcCSharpBraces)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1136, 760)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "C# Braces"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'splcCSharpBraces
        '
        Me.splcCSharpBraces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcCSharpBraces.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splcCSharpBraces.Location = New System.Drawing.Point(3, 3)
        Me.splcCSharpBraces.Name = "splcCSharpBraces"
        '
        'splcCSharpBraces.Panel1
        '
        Me.splcCSharpBraces.Panel1.Controls.Add(Me.flpBracesNewLines)
        '
        'splcCSharpBraces.Panel2
        '
        Me.splcCSharpBraces.Panel2.Controls.Add(Me.gbCSharpCodeBraces)
        Me.splcCSharpBraces.Size = New System.Drawing.Size(1130, 754)
        Me.splcCSharpBraces.SplitterDistance = 312
        Me.splcCSharpBraces.TabIndex = 6
        '
        'flpBracesNewLines
        '
        Me.flpBracesNewLines.Controls.Add(Me.gbBracesInControlBlocks)
        Me.flpBracesNewLines.Controls.Add(Me.gbNewLines)
        Me.flpBracesNewLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpBracesNewLines.Location = New System.Drawing.Point(0, 0)
        Me.flpBracesNewLines.Name = "flpBracesNewLines"
        Me.flpBracesNewLines.Size = New System.Drawing.Size(312, 754)
        Me.flpBracesNewLines.TabIndex = 33
        '
        'gbBracesInControlBlocks
        '
        Me.gbBracesInControlBlocks.Controls.Add(Me.flpBracesInControlBlocks)
        Me.gbBracesInControlBlocks.Location = New System.Drawing.Point(3, 3)
        Me.gbBracesInControlBlocks.Name = "gbBracesInControlBlocks"
        Me.gbBracesInControlBlocks.Size = New System.Drawing.Size(480, 107)
        Me.gbBracesInControlBlocks.TabIndex = 32
        Me.gbBracesInControlBlocks.TabStop = False
        Me.gbBracesInControlBlocks.Text = "Braces in control blocks"
        '
        'flpBracesInControlBlocks
        '
        Me.flpBracesInControlBlocks.AutoSize = True
        Me.flpBracesInControlBlocks.Controls.Add(Me.rbAlwaysUseBraces)
        Me.flpBracesInControlBlocks.Controls.Add(Me.rbUseBracesWhenNecessary)
        Me.flpBracesInControlBlocks.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpBracesInControlBlocks.Location = New System.Drawing.Point(16, 28)
        Me.flpBracesInControlBlocks.Name = "flpBracesInControlBlocks"
        Me.flpBracesInControlBlocks.Size = New System.Drawing.Size(662, 87)
        Me.flpBracesInControlBlocks.TabIndex = 7
        Me.flpBracesInControlBlocks.WrapContents = False
        '
        'rbAlwaysUseBraces
        '
        Me.rbAlwaysUseBraces.AutoSize = True
        Me.rbAlwaysUseBraces.Checked = True
        Me.rbAlwaysUseBraces.Location = New System.Drawing.Point(3, 3)
        Me.rbAlwaysUseBraces.Name = "rbAlwaysUseBraces"
        Me.rbAlwaysUseBraces.Size = New System.Drawing.Size(408, 24)
        Me.rbAlwaysUseBraces.TabIndex = 5
        Me.rbAlwaysUseBraces.TabStop = True
        Me.rbAlwaysUseBraces.Text = "Always use braces in control blocks (if, while, for, etc)."
        Me.rbAlwaysUseBraces.UseVisualStyleBackColor = True
        '
        'rbUseBracesWhenNecessary
        '
        Me.rbUseBracesWhenNecessary.AutoSize = True
        Me.rbUseBracesWhenNecessary.Location = New System.Drawing.Point(3, 33)
        Me.rbUseBracesWhenNecessary.Name = "rbUseBracesWhenNecessary"
        Me.rbUseBracesWhenNecessary.Size = New System.Drawing.Size(368, 24)
        Me.rbUseBracesWhenNecessary.TabIndex = 6
        Me.rbUseBracesWhenNecessary.Text = "Only use braces when required (>1 line in block)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbUseBracesWhenNecessary.UseVisualStyleBackColor = True
        '
        'gbNewLines
        '
        Me.gbNewLines.Controls.Add(Me.FlowLayoutPanel5)
        Me.gbNewLines.Location = New System.Drawing.Point(3, 116)
        Me.gbNewLines.Name = "gbNewLines"
        Me.gbNewLines.Size = New System.Drawing.Size(480, 418)
        Me.gbNewLines.TabIndex = 31
        Me.gbNewLines.TabStop = False
        Me.gbNewLines.Text = "New lines"
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoSize = True
        Me.FlowLayoutPanel5.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel5.Controls.Add(Me.FlowLayoutPanel11)
        Me.FlowLayoutPanel5.Controls.Add(Me.Label21)
        Me.FlowLayoutPanel5.Controls.Add(Me.Label10)
        Me.FlowLayoutPanel5.Controls.Add(Me.FlowLayoutPanel10)
        Me.FlowLayoutPanel5.Controls.Add(Me.Label50)
        Me.FlowLayoutPanel5.Controls.Add(Me.chkHonorVBLineContinuations)
        Me.FlowLayoutPanel5.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(16, 28)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(482, 406)
        Me.FlowLayoutPanel5.TabIndex = 31
        Me.FlowLayoutPanel5.WrapContents = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 20)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Put opening brace on new line for:"
        '
        'FlowLayoutPanel11
        '
        Me.FlowLayoutPanel11.AutoSize = True
        Me.FlowLayoutPanel11.Controls.Add(Me.Label20)
        Me.FlowLayoutPanel11.Controls.Add(Me.FlowLayoutPanel2)
        Me.FlowLayoutPanel11.Location = New System.Drawing.Point(3, 23)
        Me.FlowLayoutPanel11.Name = "FlowLayoutPanel11"
        Me.FlowLayoutPanel11.Size = New System.Drawing.Size(185, 110)
        Me.FlowLayoutPanel11.TabIndex = 32
        Me.FlowLayoutPanel11.WrapContents = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(13, 20)
        Me.Label20.TabIndex = 30
        Me.Label20.Text = " "
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.chkOpeningBraceNewLineTypes)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkOpeningBraceNewLineMethods)
        Me.FlowLayoutPanel2.Controls.Add(Me.chkOpeningBraceNewLineControlBlocks)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(22, 3)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(160, 104)
        Me.FlowLayoutPanel2.TabIndex = 29
        '
        'chkOpeningBraceNewLineTypes
        '
        Me.chkOpeningBraceNewLineTypes.AutoSize = True
        Me.chkOpeningBraceNewLineTypes.Location = New System.Drawing.Point(3, 3)
        Me.chkOpeningBraceNewLineTypes.Name = "chkOpeningBraceNewLineTypes"
        Me.chkOpeningBraceNewLineTypes.Size = New System.Drawing.Size(73, 24)
        Me.chkOpeningBraceNewLineTypes.TabIndex = 7
        Me.chkOpeningBraceNewLineTypes.Text = "types"
        Me.chkOpeningBraceNewLineTypes.UseVisualStyleBackColor = True
        '
        'chkOpeningBraceNewLineMethods
        '
        Me.chkOpeningBraceNewLineMethods.AutoSize = True
        Me.chkOpeningBraceNewLineMethods.Location = New System.Drawing.Point(3, 33)
        Me.chkOpeningBraceNewLineMethods.Name = "chkOpeningBraceNewLineMethods"
        Me.chkOpeningBraceNewLineMethods.Size = New System.Drawing.Size(97, 24)
        Me.chkOpeningBraceNewLineMethods.TabIndex = 8
        Me.chkOpeningBraceNewLineMethods.Text = "methods"
        Me.chkOpeningBraceNewLineMethods.UseVisualStyleBackColor = True
        '
        'chkOpeningBraceNewLineControlBlocks
        '
        Me.chkOpeningBraceNewLineControlBlocks.AutoSize = True
        Me.chkOpeningBraceNewLineControlBlocks.Location = New System.Drawing.Point(3, 63)
        Me.chkOpeningBraceNewLineControlBlocks.Name = "chkOpeningBraceNewLineControlBlocks"
        Me.chkOpeningBraceNewLineControlBlocks.Size = New System.Drawing.Size(132, 24)
        Me.chkOpeningBraceNewLineControlBlocks.TabIndex = 9
        Me.chkOpeningBraceNewLineControlBlocks.Text = "control blocks"
        Me.chkOpeningBraceNewLineControlBlocks.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 136)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(13, 20)
        Me.Label21.TabIndex = 33
        Me.Label21.Text = " "
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 156)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(295, 20)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Put the following keywords on a new line:"
        '
        'FlowLayoutPanel10
        '
        Me.FlowLayoutPanel10.AutoSize = True
        Me.FlowLayoutPanel10.Controls.Add(Me.Label19)
        Me.FlowLayoutPanel10.Controls.Add(Me.FlowLayoutPanel3)
        Me.FlowLayoutPanel10.Location = New System.Drawing.Point(3, 179)
        Me.FlowLayoutPanel10.Name = "FlowLayoutPanel10"
        Me.FlowLayoutPanel10.Size = New System.Drawing.Size(136, 113)
        Me.FlowLayoutPanel10.TabIndex = 31
        Me.FlowLayoutPanel10.WrapContents = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 20)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = " "
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Controls.Add(Me.chkNewLineElse)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkNewLineCatch)
        Me.FlowLayoutPanel3.Controls.Add(Me.chkNewLineFinally)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(22, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(111, 107)
        Me.FlowLayoutPanel3.TabIndex = 30
        '
        'chkNewLineElse
        '
        Me.chkNewLineElse.AutoSize = True
        Me.chkNewLineElse.Location = New System.Drawing.Point(3, 3)
        Me.chkNewLineElse.Name = "chkNewLineElse"
        Me.chkNewLineElse.Size = New System.Drawing.Size(64, 24)
        Me.chkNewLineElse.TabIndex = 10
        Me.chkNewLineElse.Text = "else"
        Me.chkNewLineElse.UseVisualStyleBackColor = True
        '
        'chkNewLineCatch
        '
        Me.chkNewLineCatch.AutoSize = True
        Me.chkNewLineCatch.Location = New System.Drawing.Point(3, 33)
        Me.chkNewLineCatch.Name = "chkNewLineCatch"
        Me.chkNewLineCatch.Size = New System.Drawing.Size(74, 24)
        Me.chkNewLineCatch.TabIndex = 11
        Me.chkNewLineCatch.Text = "catch"
        Me.chkNewLineCatch.UseVisualStyleBackColor = True
        '
        'chkNewLineFinally
        '
        Me.chkNewLineFinally.AutoSize = True
        Me.chkNewLineFinally.Location = New System.Drawing.Point(3, 63)
        Me.chkNewLineFinally.Name = "chkNewLineFinally"
        Me.chkNewLineFinally.Size = New System.Drawing.Size(74, 24)
        Me.chkNewLineFinally.TabIndex = 12
        Me.chkNewLineFinally.Text = "finally"
        Me.chkNewLineFinally.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(3, 295)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(17, 20)
        Me.Label50.TabIndex = 35
        Me.Label50.Text = "  "
        '
        'chkHonorVBLineContinuations
        '
        Me.chkHonorVBLineContinuations.AutoSize = True
        Me.chkHonorVBLineContinuations.Location = New System.Drawing.Point(3, 318)
        Me.chkHonorVBLineContinuations.Name = "chkHonorVBLineContinuations"
        Me.chkHonorVBLineContinuations.Size = New System.Drawing.Size(287, 24)
        Me.chkHonorVBLineContinuations.TabIndex = 34
        Me.chkHonorVBLineContinuations.Text = "Honor line continuations in VB code"
        Me.chkHonorVBLineContinuations.UseVisualStyleBackColor = True
        '
        'gbCSharpCodeBraces
        '
        Me.gbCSharpCodeBraces.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gbCSharpCodeBraces.Controls.Add(Me.seBraces)
        Me.gbCSharpCodeBraces.Controls.Add(Me.chkShowWhitespaceBraces)
        Me.gbCSharpCodeBraces.Location = New System.Drawing.Point(0, 4)
        Me.gbCSharpCodeBraces.Name = "gbCSharpCodeBraces"
        Me.gbCSharpCodeBraces.Size = New System.Drawing.Size(808, 747)
        Me.gbCSharpCodeBraces.TabIndex = 6
        Me.gbCSharpCodeBraces.TabStop = False
        Me.gbCSharpCodeBraces.Text = "Sample Formatted Code"
        '
        'seBraces
        '
        Me.seBraces.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Document2.Language = Me.CSharpSyntaxLanguage1
        Document2.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document2.Text = resources.GetString("Document2.Text")
        Me.seBraces.Document = Document2
        Me.seBraces.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.seBraces.LineNumberMarginWidth = 10
        Me.seBraces.Location = New System.Drawing.Point(10, 28)
        Me.seBraces.Name = "seBraces"
        VisualStudio2005SyntaxEditorRenderer2.ResetAllPropertiesOnSystemColorChange = False
        Me.seBraces.Renderer = VisualStudio2005SyntaxEditorRenderer2
        Me.seBraces.Size = New System.Drawing.Size(790, 676)
        Me.seBraces.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seBraces.TabIndex = 13
        '
        'chkShowWhitespaceBraces
        '
        Me.chkShowWhitespaceBraces.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowWhitespaceBraces.AutoSize = True
        Me.chkShowWhitespaceBraces.Location = New System.Drawing.Point(10, 714)
        Me.chkShowWhitespaceBraces.Name = "chkShowWhitespaceBraces"
        Me.chkShowWhitespaceBraces.Size = New System.Drawing.Size(159, 24)
        Me.chkShowWhitespaceBraces.TabIndex = 14
        Me.chkShowWhitespaceBraces.Text = "Show whitespace"
        Me.chkShowWhitespaceBraces.UseVisualStyleBackColor = True
        '
        'tpProgramFlow
        '
        Me.tpProgramFlow.Controls.Add(Me.flpProgramNavigation)
        Me.tpProgramFlow.Location = New System.Drawing.Point(4, 29)
        Me.tpProgramFlow.Name = "tpProgramFlow"
        Me.tpProgramFlow.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProgramFlow.Size = New System.Drawing.Size(1136, 760)
        Me.tpProgramFlow.TabIndex = 6
        Me.tpProgramFlow.Text = "Program Flow"
        Me.tpProgramFlow.UseVisualStyleBackColor = True
        '
        'flpProgramNavigation
        '
        Me.flpProgramNavigation.Controls.Add(Me.gbProgramNavigation)
        Me.flpProgramNavigation.Location = New System.Drawing.Point(0, 0)
        Me.flpProgramNavigation.Name = "flpProgramNavigation"
        Me.flpProgramNavigation.Size = New System.Drawing.Size(1034, 469)
        Me.flpProgramNavigation.TabIndex = 11
        '
        'gbProgramNavigation
        '
        Me.gbProgramNavigation.Controls.Add(Me.tlpProgramNavigation)
        Me.gbProgramNavigation.Location = New System.Drawing.Point(3, 3)
        Me.gbProgramNavigation.Name = "gbProgramNavigation"
        Me.gbProgramNavigation.Size = New System.Drawing.Size(992, 402)
        Me.gbProgramNavigation.TabIndex = 0
        Me.gbProgramNavigation.TabStop = False
        Me.gbProgramNavigation.Text = "Program navigation"
        '
        'tlpProgramNavigation
        '
        Me.tlpProgramNavigation.AutoSize = True
        Me.tlpProgramNavigation.ColumnCount = 2
        Me.tlpProgramNavigation.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpProgramNavigation.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpProgramNavigation.Controls.Add(Me.Label13, 0, 0)
        Me.tlpProgramNavigation.Controls.Add(Me.chkPromptIfVisualStudioNotFound, 0, 8)
        Me.tlpProgramNavigation.Controls.Add(Me.cboProjectAlreadyConverted, 1, 0)
        Me.tlpProgramNavigation.Controls.Add(Me.chkWarnConvertingHighSeverityProblems, 0, 6)
        Me.tlpProgramNavigation.Controls.Add(Me.Label2, 0, 1)
        Me.tlpProgramNavigation.Controls.Add(Me.cboAfterChecking, 1, 1)
        Me.tlpProgramNavigation.Controls.Add(Me.chkPromptForAlreadyConverted, 0, 5)
        Me.tlpProgramNavigation.Controls.Add(Me.cboFileErrorAction, 1, 3)
        Me.tlpProgramNavigation.Controls.Add(Me.Label3, 0, 2)
        Me.tlpProgramNavigation.Controls.Add(Me.Label7, 0, 3)
        Me.tlpProgramNavigation.Controls.Add(Me.cboAfterConverting, 1, 2)
        Me.tlpProgramNavigation.Controls.Add(Me.Label14, 0, 4)
        Me.tlpProgramNavigation.Controls.Add(Me.chkWarnOpeningCSharpProjectWithCompilerErrors, 0, 9)
        Me.tlpProgramNavigation.Controls.Add(Me.chkShowProjectConversionOptionsScreen, 1, 7)
        Me.tlpProgramNavigation.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpProgramNavigation.Location = New System.Drawing.Point(3, 22)
        Me.tlpProgramNavigation.Name = "tlpProgramNavigation"
        Me.tlpProgramNavigation.RowCount = 10
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpProgramNavigation.Size = New System.Drawing.Size(986, 315)
        Me.tlpProgramNavigation.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(216, 34)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "If project already converted:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkPromptIfVisualStudioNotFound
        '
        Me.chkPromptIfVisualStudioNotFound.AutoSize = True
        Me.tlpProgramNavigation.SetColumnSpan(Me.chkPromptIfVisualStudioNotFound, 2)
        Me.chkPromptIfVisualStudioNotFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPromptIfVisualStudioNotFound.Location = New System.Drawing.Point(3, 258)
        Me.chkPromptIfVisualStudioNotFound.Name = "chkPromptIfVisualStudioNotFound"
        Me.chkPromptIfVisualStudioNotFound.Size = New System.Drawing.Size(598, 24)
        Me.chkPromptIfVisualStudioNotFound.TabIndex = 12
        Me.chkPromptIfVisualStudioNotFound.Text = "Prompt if correct Visual Studio version isn't installed when opening projects"
        '
        'cboProjectAlreadyConverted
        '
        Me.cboProjectAlreadyConverted.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProjectAlreadyConverted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProjectAlreadyConverted.Items.AddRange(New Object() {"Pause to Review Potential Problems", "Convert if No Medium Severity Problems or Greater Found", "Convert if No High Severity Problems or Greater Found", "Convert if No Critical Severity Problems Found"})
        Me.cboProjectAlreadyConverted.Location = New System.Drawing.Point(229, 3)
        Me.cboProjectAlreadyConverted.Name = "cboProjectAlreadyConverted"
        Me.cboProjectAlreadyConverted.Size = New System.Drawing.Size(447, 28)
        Me.cboProjectAlreadyConverted.TabIndex = 2
        '
        'chkWarnConvertingHighSeverityProblems
        '
        Me.chkWarnConvertingHighSeverityProblems.AutoSize = True
        Me.tlpProgramNavigation.SetColumnSpan(Me.chkWarnConvertingHighSeverityProblems, 2)
        Me.chkWarnConvertingHighSeverityProblems.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarnConvertingHighSeverityProblems.Location = New System.Drawing.Point(3, 198)
        Me.chkWarnConvertingHighSeverityProblems.Name = "chkWarnConvertingHighSeverityProblems"
        Me.chkWarnConvertingHighSeverityProblems.Size = New System.Drawing.Size(469, 24)
        Me.chkWarnConvertingHighSeverityProblems.TabIndex = 9
        Me.chkWarnConvertingHighSeverityProblems.Text = "Warn when converting project with high severity problems."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(220, 34)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "After checking for problems:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAfterChecking
        '
        Me.cboAfterChecking.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterChecking.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAfterChecking.Items.AddRange(New Object() {"Pause to Review Potential Problems", "Convert if No Medium Severity Problems or Greater Found", "Convert if No High Severity Problems or Greater Found", "Convert if No Critical Severity Problems Found"})
        Me.cboAfterChecking.Location = New System.Drawing.Point(229, 37)
        Me.cboAfterChecking.Name = "cboAfterChecking"
        Me.cboAfterChecking.Size = New System.Drawing.Size(447, 28)
        Me.cboAfterChecking.TabIndex = 3
        '
        'chkPromptForAlreadyConverted
        '
        Me.chkPromptForAlreadyConverted.AutoSize = True
        Me.tlpProgramNavigation.SetColumnSpan(Me.chkPromptForAlreadyConverted, 2)
        Me.chkPromptForAlreadyConverted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPromptForAlreadyConverted.Location = New System.Drawing.Point(3, 168)
        Me.chkPromptForAlreadyConverted.Name = "chkPromptForAlreadyConverted"
        Me.chkPromptForAlreadyConverted.Size = New System.Drawing.Size(369, 24)
        Me.chkPromptForAlreadyConverted.TabIndex = 8
        Me.chkPromptForAlreadyConverted.Text = "Prompt if project has already been converted"
        '
        'cboFileErrorAction
        '
        Me.cboFileErrorAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileErrorAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFileErrorAction.Items.AddRange(New Object() {"Pause to Review Conversion Statistics", "Proceed to Conversion Results"})
        Me.cboFileErrorAction.Location = New System.Drawing.Point(229, 105)
        Me.cboFileErrorAction.Name = "cboFileErrorAction"
        Me.cboFileErrorAction.Size = New System.Drawing.Size(447, 28)
        Me.cboFileErrorAction.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(188, 34)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "After converting project:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 102)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(175, 34)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "For file access errors:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAfterConverting
        '
        Me.cboAfterConverting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAfterConverting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAfterConverting.Items.AddRange(New Object() {"Pause to Review Conversion Statistics", "Proceed to Conversion Results"})
        Me.cboAfterConverting.Location = New System.Drawing.Point(229, 71)
        Me.cboAfterConverting.Name = "cboAfterConverting"
        Me.cboAfterConverting.Size = New System.Drawing.Size(447, 28)
        Me.cboAfterConverting.TabIndex = 5
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 20)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "   "
        '
        'chkWarnOpeningCSharpProjectWithCompilerErrors
        '
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.AutoSize = True
        Me.tlpProgramNavigation.SetColumnSpan(Me.chkWarnOpeningCSharpProjectWithCompilerErrors, 2)
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.Location = New System.Drawing.Point(3, 288)
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.Name = "chkWarnOpeningCSharpProjectWithCompilerErrors"
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.Size = New System.Drawing.Size(418, 24)
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.TabIndex = 11
        Me.chkWarnOpeningCSharpProjectWithCompilerErrors.Text = "Warn when opening C# project with compiler errors"
        '
        'chkShowProjectConversionOptionsScreen
        '
        Me.chkShowProjectConversionOptionsScreen.AutoSize = True
        Me.tlpProgramNavigation.SetColumnSpan(Me.chkShowProjectConversionOptionsScreen, 2)
        Me.chkShowProjectConversionOptionsScreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowProjectConversionOptionsScreen.Location = New System.Drawing.Point(3, 228)
        Me.chkShowProjectConversionOptionsScreen.Name = "chkShowProjectConversionOptionsScreen"
        Me.chkShowProjectConversionOptionsScreen.Size = New System.Drawing.Size(292, 24)
        Me.chkShowProjectConversionOptionsScreen.TabIndex = 15
        Me.chkShowProjectConversionOptionsScreen.Text = "Show target folder override screen"
        '
        'tpNotesAndProblems
        '
        Me.tpNotesAndProblems.Controls.Add(Me.flpNotesProblems)
        Me.tpNotesAndProblems.Location = New System.Drawing.Point(4, 29)
        Me.tpNotesAndProblems.Name = "tpNotesAndProblems"
        Me.tpNotesAndProblems.Padding = New System.Windows.Forms.Padding(3)
        Me.tpNotesAndProblems.Size = New System.Drawing.Size(1136, 760)
        Me.tpNotesAndProblems.TabIndex = 7
        Me.tpNotesAndProblems.Text = "Notes and Problems"
        Me.tpNotesAndProblems.UseVisualStyleBackColor = True
        '
        'flpNotesProblems
        '
        Me.flpNotesProblems.AutoSize = True
        Me.flpNotesProblems.Controls.Add(Me.gbNotesProblems)
        Me.flpNotesProblems.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpNotesProblems.Location = New System.Drawing.Point(0, 0)
        Me.flpNotesProblems.Name = "flpNotesProblems"
        Me.flpNotesProblems.Size = New System.Drawing.Size(477, 172)
        Me.flpNotesProblems.TabIndex = 1
        Me.flpNotesProblems.WrapContents = False
        '
        'gbNotesProblems
        '
        Me.gbNotesProblems.Controls.Add(Me.tlpNotesAndProblems)
        Me.gbNotesProblems.Location = New System.Drawing.Point(3, 3)
        Me.gbNotesProblems.Name = "gbNotesProblems"
        Me.gbNotesProblems.Size = New System.Drawing.Size(451, 128)
        Me.gbNotesProblems.TabIndex = 0
        Me.gbNotesProblems.TabStop = False
        Me.gbNotesProblems.Text = "Minimum severity to report on"
        '
        'tlpNotesAndProblems
        '
        Me.tlpNotesAndProblems.AutoSize = True
        Me.tlpNotesAndProblems.ColumnCount = 2
        Me.tlpNotesAndProblems.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpNotesAndProblems.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpNotesAndProblems.Controls.Add(Me.Label11, 0, 0)
        Me.tlpNotesAndProblems.Controls.Add(Me.cboMinProblemSeverity, 1, 0)
        Me.tlpNotesAndProblems.Controls.Add(Me.Label12, 0, 1)
        Me.tlpNotesAndProblems.Controls.Add(Me.cboMinNoteSeverity, 1, 1)
        Me.tlpNotesAndProblems.Location = New System.Drawing.Point(16, 28)
        Me.tlpNotesAndProblems.Name = "tlpNotesAndProblems"
        Me.tlpNotesAndProblems.RowCount = 2
        Me.tlpNotesAndProblems.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpNotesAndProblems.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpNotesAndProblems.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.tlpNotesAndProblems.Size = New System.Drawing.Size(502, 99)
        Me.tlpNotesAndProblems.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label11.Location = New System.Drawing.Point(3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(144, 34)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Potential problems:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMinProblemSeverity
        '
        Me.cboMinProblemSeverity.FormattingEnabled = True
        Me.cboMinProblemSeverity.Items.AddRange(New Object() {"Low", "Medium", "High (not recommended)"})
        Me.cboMinProblemSeverity.Location = New System.Drawing.Point(153, 3)
        Me.cboMinProblemSeverity.Name = "cboMinProblemSeverity"
        Me.cboMinProblemSeverity.Size = New System.Drawing.Size(253, 28)
        Me.cboMinProblemSeverity.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label12.Location = New System.Drawing.Point(3, 34)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 65)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Conversion notes:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMinNoteSeverity
        '
        Me.cboMinNoteSeverity.FormattingEnabled = True
        Me.cboMinNoteSeverity.Items.AddRange(New Object() {"Low", "Medium", "High (not recommended)"})
        Me.cboMinNoteSeverity.Location = New System.Drawing.Point(153, 37)
        Me.cboMinNoteSeverity.Name = "cboMinNoteSeverity"
        Me.cboMinNoteSeverity.Size = New System.Drawing.Size(253, 28)
        Me.cboMinNoteSeverity.TabIndex = 3
        '
        'tpTargetFolder
        '
        Me.tpTargetFolder.Controls.Add(Me.flpTargetFolder)
        Me.tpTargetFolder.Location = New System.Drawing.Point(4, 29)
        Me.tpTargetFolder.Name = "tpTargetFolder"
        Me.tpTargetFolder.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTargetFolder.Size = New System.Drawing.Size(1136, 760)
        Me.tpTargetFolder.TabIndex = 8
        Me.tpTargetFolder.Text = "Target Folder"
        Me.tpTargetFolder.UseVisualStyleBackColor = True
        '
        'flpTargetFolder
        '
        Me.flpTargetFolder.AutoSize = True
        Me.flpTargetFolder.Controls.Add(Me.gbTargetFolders)
        Me.flpTargetFolder.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpTargetFolder.Location = New System.Drawing.Point(0, 0)
        Me.flpTargetFolder.Name = "flpTargetFolder"
        Me.flpTargetFolder.Size = New System.Drawing.Size(962, 513)
        Me.flpTargetFolder.TabIndex = 2
        Me.flpTargetFolder.WrapContents = False
        '
        'gbTargetFolders
        '
        Me.gbTargetFolders.Controls.Add(Me.flpTargetFolderDetails)
        Me.gbTargetFolders.Location = New System.Drawing.Point(3, 3)
        Me.gbTargetFolders.Name = "gbTargetFolders"
        Me.gbTargetFolders.Size = New System.Drawing.Size(933, 505)
        Me.gbTargetFolders.TabIndex = 0
        Me.gbTargetFolders.TabStop = False
        Me.gbTargetFolders.Text = "Target Folders"
        '
        'flpTargetFolderDetails
        '
        Me.flpTargetFolderDetails.Controls.Add(Me.Label23)
        Me.flpTargetFolderDetails.Controls.Add(Me.Label24)
        Me.flpTargetFolderDetails.Controls.Add(Me.TableLayoutPanel1)
        Me.flpTargetFolderDetails.Controls.Add(Me.Label35)
        Me.flpTargetFolderDetails.Controls.Add(Me.Label22)
        Me.flpTargetFolderDetails.Controls.Add(Me.TableLayoutPanel3)
        Me.flpTargetFolderDetails.Controls.Add(Me.Label25)
        Me.flpTargetFolderDetails.Controls.Add(Me.Label26)
        Me.flpTargetFolderDetails.Controls.Add(Me.TableLayoutPanel2)
        Me.flpTargetFolderDetails.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpTargetFolderDetails.Location = New System.Drawing.Point(16, 26)
        Me.flpTargetFolderDetails.Name = "flpTargetFolderDetails"
        Me.flpTargetFolderDetails.Size = New System.Drawing.Size(915, 430)
        Me.flpTargetFolderDetails.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(3, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(912, 50)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Default folder names for the converted C# projects will be constructed according t" & _
    "o the template below.  Target folder names can be overridden when converting." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(3, 50)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(13, 20)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = " "
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTargetFolder, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 73)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(858, 32)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(169, 32)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Target folder template:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTargetFolder
        '
        Me.txtTargetFolder.Location = New System.Drawing.Point(178, 3)
        Me.txtTargetFolder.Name = "txtTargetFolder"
        Me.txtTargetFolder.Size = New System.Drawing.Size(677, 26)
        Me.txtTargetFolder.TabIndex = 4
        Me.txtTargetFolder.Text = "{ProjectDrive}{ProjectFolder}\CS"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(3, 108)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(13, 20)
        Me.Label35.TabIndex = 12
        Me.Label35.Text = " "
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 128)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(387, 29)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Target folder template variables:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.Label29, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label32, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label33, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label34, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 160)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(693, 87)
        Me.TableLayoutPanel3.TabIndex = 7
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(3, 28)
        Me.Label29.Name = "Label29"
        Me.Label29.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label29.Size = New System.Drawing.Size(113, 25)
        Me.Label29.TabIndex = 7
        Me.Label29.Text = "{ProjectFolder}"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(122, 28)
        Me.Label32.Name = "Label32"
        Me.Label32.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label32.Size = New System.Drawing.Size(568, 59)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "The folder the VB.Net project is in, without the drive info, such as Code\Project1"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(122, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label33.Size = New System.Drawing.Size(480, 28)
        Me.Label33.TabIndex = 6
        Me.Label33.Text = "The drive the VB.Net project is on, such as C:\ or D:\"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(3, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label34.Size = New System.Drawing.Size(104, 25)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "{ProjectDrive}"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(3, 250)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(13, 20)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = " "
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 270)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(429, 30)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Example target folder templates:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label27, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label28, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label31, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label30, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 303)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(846, 105)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(3, 50)
        Me.Label27.Name = "Label27"
        Me.Label27.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label27.Size = New System.Drawing.Size(133, 25)
        Me.Label27.TabIndex = 7
        Me.Label27.Text = "D:\{ProjectFolder}"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(275, 50)
        Me.Label28.Name = "Label28"
        Me.Label28.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label28.Size = New System.Drawing.Size(568, 55)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Places converted projects on the D: drive using the same path structure as the VB" & _
    ".Net projects."
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(275, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label31.Size = New System.Drawing.Size(480, 50)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "Places converted projects in a CSharp folder underneath the VB.Net project folder" & _
    "."
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label30.Size = New System.Drawing.Size(266, 25)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "{ProjectDrive}{ProjectFolder}\CSharp" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'tpLinkedFiles
        '
        Me.tpLinkedFiles.Controls.Add(Me.flpLinkedFiles)
        Me.tpLinkedFiles.Location = New System.Drawing.Point(4, 29)
        Me.tpLinkedFiles.Name = "tpLinkedFiles"
        Me.tpLinkedFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLinkedFiles.Size = New System.Drawing.Size(1136, 760)
        Me.tpLinkedFiles.TabIndex = 9
        Me.tpLinkedFiles.Text = "Linked Files"
        Me.tpLinkedFiles.UseVisualStyleBackColor = True
        '
        'flpLinkedFiles
        '
        Me.flpLinkedFiles.AutoSize = True
        Me.flpLinkedFiles.Controls.Add(Me.gbLinkedFiles)
        Me.flpLinkedFiles.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpLinkedFiles.Location = New System.Drawing.Point(8, 7)
        Me.flpLinkedFiles.Name = "flpLinkedFiles"
        Me.flpLinkedFiles.Size = New System.Drawing.Size(962, 817)
        Me.flpLinkedFiles.TabIndex = 104
        Me.flpLinkedFiles.WrapContents = False
        '
        'gbLinkedFiles
        '
        Me.gbLinkedFiles.Controls.Add(Me.FlowLayoutPanel1)
        Me.gbLinkedFiles.Location = New System.Drawing.Point(3, 3)
        Me.gbLinkedFiles.Name = "gbLinkedFiles"
        Me.gbLinkedFiles.Size = New System.Drawing.Size(933, 809)
        Me.gbLinkedFiles.TabIndex = 0
        Me.gbLinkedFiles.TabStop = False
        Me.gbLinkedFiles.Text = "Linked Files"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Label51)
        Me.FlowLayoutPanel1.Controls.Add(Me.GroupBox1)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label36)
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel7)
        Me.FlowLayoutPanel1.Controls.Add(Me.Label40)
        Me.FlowLayoutPanel1.Controls.Add(Me.TableLayoutPanel5)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(8, 26)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(885, 635)
        Me.FlowLayoutPanel1.TabIndex = 11
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(3, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(869, 127)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = resources.GetString("Label51.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbConvertLinkedFilesToNonLinked)
        Me.GroupBox1.Controls.Add(Me.rbConvertLinkedFilesToLinked)
        Me.GroupBox1.Controls.Add(Me.txtLinkedFileFolderTemplate)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 130)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(825, 135)
        Me.GroupBox1.TabIndex = 107
        Me.GroupBox1.TabStop = False
        '
        'rbConvertLinkedFilesToNonLinked
        '
        Me.rbConvertLinkedFilesToNonLinked.AutoSize = True
        Me.rbConvertLinkedFilesToNonLinked.Checked = True
        Me.rbConvertLinkedFilesToNonLinked.Location = New System.Drawing.Point(22, 26)
        Me.rbConvertLinkedFilesToNonLinked.Name = "rbConvertLinkedFilesToNonLinked"
        Me.rbConvertLinkedFilesToNonLinked.Size = New System.Drawing.Size(529, 24)
        Me.rbConvertLinkedFilesToNonLinked.TabIndex = 1
        Me.rbConvertLinkedFilesToNonLinked.TabStop = True
        Me.rbConvertLinkedFilesToNonLinked.Text = "Convert linked files to non-linked files and place in default target folder." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbConvertLinkedFilesToNonLinked.UseVisualStyleBackColor = True
        '
        'rbConvertLinkedFilesToLinked
        '
        Me.rbConvertLinkedFilesToLinked.AutoSize = True
        Me.rbConvertLinkedFilesToLinked.Location = New System.Drawing.Point(22, 61)
        Me.rbConvertLinkedFilesToLinked.Name = "rbConvertLinkedFilesToLinked"
        Me.rbConvertLinkedFilesToLinked.Size = New System.Drawing.Size(493, 24)
        Me.rbConvertLinkedFilesToLinked.TabIndex = 2
        Me.rbConvertLinkedFilesToLinked.Text = "Convert linked files as linked files and place in the following folder:"
        Me.rbConvertLinkedFilesToLinked.UseVisualStyleBackColor = True
        '
        'txtLinkedFileFolderTemplate
        '
        Me.txtLinkedFileFolderTemplate.Enabled = False
        Me.txtLinkedFileFolderTemplate.Location = New System.Drawing.Point(30, 95)
        Me.txtLinkedFileFolderTemplate.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.txtLinkedFileFolderTemplate.Name = "txtLinkedFileFolderTemplate"
        Me.txtLinkedFileFolderTemplate.Size = New System.Drawing.Size(661, 26)
        Me.txtLinkedFileFolderTemplate.TabIndex = 102
        Me.txtLinkedFileFolderTemplate.Text = "{LinkedFileDrive}{LinkedFileFolder}\CS"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(3, 268)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(306, 60)
        Me.Label36.TabIndex = 103
        Me.Label36.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Linked file target folder template variables:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.AutoSize = True
        Me.TableLayoutPanel7.ColumnCount = 2
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.Controls.Add(Me.Label38, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.Label52, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.Label53, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label54, 0, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 331)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(716, 87)
        Me.TableLayoutPanel7.TabIndex = 104
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(3, 28)
        Me.Label38.Name = "Label38"
        Me.Label38.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label38.Size = New System.Drawing.Size(136, 25)
        Me.Label38.TabIndex = 7
        Me.Label38.Text = "{LinkedFileFolder}"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(145, 28)
        Me.Label52.Name = "Label52"
        Me.Label52.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label52.Size = New System.Drawing.Size(568, 59)
        Me.Label52.TabIndex = 8
        Me.Label52.Text = "The folder the source linked file is in, without the drive info, such as Code\Proj" & _
    "ect1"
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(145, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label53.Size = New System.Drawing.Size(480, 28)
        Me.Label53.TabIndex = 6
        Me.Label53.Text = "The drive the source linked file is on, such as C:\ or D:\"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(3, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label54.Size = New System.Drawing.Size(127, 25)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "{LinkedFileDrive}"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(3, 421)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(307, 60)
        Me.Label40.TabIndex = 105
        Me.Label40.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Example linked file target folder templates:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.Label41, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label42, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label43, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label44, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 484)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(892, 105)
        Me.TableLayoutPanel5.TabIndex = 106
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(3, 50)
        Me.Label41.Name = "Label41"
        Me.Label41.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label41.Size = New System.Drawing.Size(156, 25)
        Me.Label41.TabIndex = 7
        Me.Label41.Text = "D:\{LinkedFileFolder}"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(321, 50)
        Me.Label42.Name = "Label42"
        Me.Label42.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label42.Size = New System.Drawing.Size(568, 55)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Places converted linked files on the D: drive using the same path structure as th" & _
    "e source linked files."
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(321, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label43.Size = New System.Drawing.Size(480, 50)
        Me.Label43.TabIndex = 6
        Me.Label43.Text = "Places converted linked files in a CSharp folder underneath their original source" & _
    " path."
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(3, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label44.Size = New System.Drawing.Size(312, 25)
        Me.Label44.TabIndex = 5
        Me.Label44.Text = "{LinkedFileDrive}{LinkedFileFolder}\CSharp" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'tpStringSubstitution
        '
        Me.tpStringSubstitution.Controls.Add(Me.flpStringSubstitution)
        Me.tpStringSubstitution.Location = New System.Drawing.Point(4, 29)
        Me.tpStringSubstitution.Name = "tpStringSubstitution"
        Me.tpStringSubstitution.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStringSubstitution.Size = New System.Drawing.Size(1136, 760)
        Me.tpStringSubstitution.TabIndex = 10
        Me.tpStringSubstitution.Text = "String Substitution"
        Me.tpStringSubstitution.UseVisualStyleBackColor = True
        '
        'flpStringSubstitution
        '
        Me.flpStringSubstitution.Controls.Add(Me.gbStringReplacements)
        Me.flpStringSubstitution.Location = New System.Drawing.Point(8, 7)
        Me.flpStringSubstitution.Name = "flpStringSubstitution"
        Me.flpStringSubstitution.Size = New System.Drawing.Size(1163, 604)
        Me.flpStringSubstitution.TabIndex = 0
        '
        'gbStringReplacements
        '
        Me.gbStringReplacements.Controls.Add(Me.flpStringReplacements2)
        Me.gbStringReplacements.Location = New System.Drawing.Point(3, 3)
        Me.gbStringReplacements.Name = "gbStringReplacements"
        Me.gbStringReplacements.Size = New System.Drawing.Size(1185, 572)
        Me.gbStringReplacements.TabIndex = 0
        Me.gbStringReplacements.TabStop = False
        Me.gbStringReplacements.Text = "String Replacements"
        '
        'flpStringReplacements2
        '
        Me.flpStringReplacements2.Controls.Add(Me.lblStringSubstitution)
        Me.flpStringReplacements2.Controls.Add(Me.lvStringSubstitutions)
        Me.flpStringReplacements2.Controls.Add(Me.flpSubstitutionButtons)
        Me.flpStringReplacements2.Location = New System.Drawing.Point(8, 26)
        Me.flpStringReplacements2.Name = "flpStringReplacements2"
        Me.flpStringReplacements2.Size = New System.Drawing.Size(1102, 522)
        Me.flpStringReplacements2.TabIndex = 0
        '
        'lblStringSubstitution
        '
        Me.lblStringSubstitution.Location = New System.Drawing.Point(3, 0)
        Me.lblStringSubstitution.Name = "lblStringSubstitution"
        Me.lblStringSubstitution.Size = New System.Drawing.Size(1064, 54)
        Me.lblStringSubstitution.TabIndex = 1
        Me.lblStringSubstitution.Text = "Search / replace in the VB.Net code before conversion or in the C# code after conv" & _
    "ersion.  You can use plain text or regular expressions for searching."
        '
        'lvStringSubstitutions
        '
        Me.lvStringSubstitutions.CheckBoxes = True
        Me.lvStringSubstitutions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chActive, Me.chType, Me.chVBCS, Me.chFind, Me.chReplace, Me.chOptions})
        Me.lvStringSubstitutions.ContextMenuStrip = Me.cmStringSubstitution
        Me.lvStringSubstitutions.FullRowSelect = True
        Me.lvStringSubstitutions.GridLines = True
        Me.lvStringSubstitutions.Location = New System.Drawing.Point(3, 57)
        Me.lvStringSubstitutions.Name = "lvStringSubstitutions"
        Me.lvStringSubstitutions.Size = New System.Drawing.Size(1097, 405)
        Me.lvStringSubstitutions.TabIndex = 0
        Me.lvStringSubstitutions.UseCompatibleStateImageBehavior = False
        Me.lvStringSubstitutions.View = System.Windows.Forms.View.Details
        '
        'chActive
        '
        Me.chActive.Text = "Active"
        Me.chActive.Width = 49
        '
        'chType
        '
        Me.chType.Text = "Search Type"
        Me.chType.Width = 124
        '
        'chVBCS
        '
        Me.chVBCS.Text = "Code to Search"
        Me.chVBCS.Width = 86
        '
        'chFind
        '
        Me.chFind.Text = "Find Expression"
        Me.chFind.Width = 108
        '
        'chReplace
        '
        Me.chReplace.Text = "Replace With"
        Me.chReplace.Width = 88
        '
        'chOptions
        '
        Me.chOptions.Text = "Options"
        Me.chOptions.Width = 223
        '
        'cmStringSubstitution
        '
        Me.cmStringSubstitution.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmStringSubstitution.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddSubstitution, Me.mnuRemoveSubstitution, Me.mnuEditSubstitution})
        Me.cmStringSubstitution.Name = "cmStringSubstitution"
        Me.cmStringSubstitution.Size = New System.Drawing.Size(149, 100)
        '
        'mnuAddSubstitution
        '
        Me.mnuAddSubstitution.Name = "mnuAddSubstitution"
        Me.mnuAddSubstitution.Size = New System.Drawing.Size(148, 32)
        Me.mnuAddSubstitution.Text = "Add"
        '
        'mnuRemoveSubstitution
        '
        Me.mnuRemoveSubstitution.Name = "mnuRemoveSubstitution"
        Me.mnuRemoveSubstitution.Size = New System.Drawing.Size(148, 32)
        Me.mnuRemoveSubstitution.Text = "Remove"
        '
        'mnuEditSubstitution
        '
        Me.mnuEditSubstitution.Name = "mnuEditSubstitution"
        Me.mnuEditSubstitution.Size = New System.Drawing.Size(148, 32)
        Me.mnuEditSubstitution.Text = "Edit"
        '
        'flpSubstitutionButtons
        '
        Me.flpSubstitutionButtons.Controls.Add(Me.btnAddSubstitution)
        Me.flpSubstitutionButtons.Controls.Add(Me.btnRemoveSubstitution)
        Me.flpSubstitutionButtons.Controls.Add(Me.btnEditSubstitution)
        Me.flpSubstitutionButtons.Location = New System.Drawing.Point(3, 468)
        Me.flpSubstitutionButtons.Name = "flpSubstitutionButtons"
        Me.flpSubstitutionButtons.Size = New System.Drawing.Size(537, 44)
        Me.flpSubstitutionButtons.TabIndex = 2
        '
        'btnAddSubstitution
        '
        Me.btnAddSubstitution.Location = New System.Drawing.Point(3, 3)
        Me.btnAddSubstitution.Name = "btnAddSubstitution"
        Me.btnAddSubstitution.Size = New System.Drawing.Size(120, 34)
        Me.btnAddSubstitution.TabIndex = 0
        Me.btnAddSubstitution.Text = "Add"
        Me.btnAddSubstitution.UseVisualStyleBackColor = True
        '
        'btnRemoveSubstitution
        '
        Me.btnRemoveSubstitution.Enabled = False
        Me.btnRemoveSubstitution.Location = New System.Drawing.Point(129, 3)
        Me.btnRemoveSubstitution.Name = "btnRemoveSubstitution"
        Me.btnRemoveSubstitution.Size = New System.Drawing.Size(120, 34)
        Me.btnRemoveSubstitution.TabIndex = 1
        Me.btnRemoveSubstitution.Text = "Remove"
        Me.btnRemoveSubstitution.UseVisualStyleBackColor = True
        '
        'btnEditSubstitution
        '
        Me.btnEditSubstitution.Enabled = False
        Me.btnEditSubstitution.Location = New System.Drawing.Point(255, 3)
        Me.btnEditSubstitution.Name = "btnEditSubstitution"
        Me.btnEditSubstitution.Size = New System.Drawing.Size(120, 34)
        Me.btnEditSubstitution.TabIndex = 2
        Me.btnEditSubstitution.Text = "Edit"
        Me.btnEditSubstitution.UseVisualStyleBackColor = True
        '
        'tpVariableInitialization
        '
        Me.tpVariableInitialization.Controls.Add(Me.flpVariableInitialization)
        Me.tpVariableInitialization.Location = New System.Drawing.Point(4, 29)
        Me.tpVariableInitialization.Name = "tpVariableInitialization"
        Me.tpVariableInitialization.Padding = New System.Windows.Forms.Padding(3)
        Me.tpVariableInitialization.Size = New System.Drawing.Size(1136, 760)
        Me.tpVariableInitialization.TabIndex = 11
        Me.tpVariableInitialization.Text = "Variable Initialization"
        Me.tpVariableInitialization.UseVisualStyleBackColor = True
        '
        'flpVariableInitialization
        '
        Me.flpVariableInitialization.Controls.Add(Me.gbVariableInitialization)
        Me.flpVariableInitialization.Location = New System.Drawing.Point(8, 7)
        Me.flpVariableInitialization.Name = "flpVariableInitialization"
        Me.flpVariableInitialization.Size = New System.Drawing.Size(1115, 576)
        Me.flpVariableInitialization.TabIndex = 2
        '
        'gbVariableInitialization
        '
        Me.gbVariableInitialization.Controls.Add(Me.FlowLayoutPanel4)
        Me.gbVariableInitialization.Location = New System.Drawing.Point(3, 3)
        Me.gbVariableInitialization.Name = "gbVariableInitialization"
        Me.gbVariableInitialization.Size = New System.Drawing.Size(963, 546)
        Me.gbVariableInitialization.TabIndex = 1
        Me.gbVariableInitialization.TabStop = False
        Me.gbVariableInitialization.Text = "Local Variable Initialization"
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.Controls.Add(Me.Label37)
        Me.FlowLayoutPanel4.Controls.Add(Me.splcVariableInitialization)
        Me.FlowLayoutPanel4.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(8, 26)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(910, 519)
        Me.FlowLayoutPanel4.TabIndex = 0
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(3, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(885, 83)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = resources.GetString("Label37.Text")
        '
        'splcVariableInitialization
        '
        Me.splcVariableInitialization.Location = New System.Drawing.Point(3, 86)
        Me.splcVariableInitialization.Name = "splcVariableInitialization"
        '
        'splcVariableInitialization.Panel1
        '
        Me.splcVariableInitialization.Panel1.Controls.Add(Me.GroupBox2)
        '
        'splcVariableInitialization.Panel2
        '
        Me.splcVariableInitialization.Panel2.Controls.Add(Me.gbCSharpCodeVariableInitialization)
        Me.splcVariableInitialization.Size = New System.Drawing.Size(806, 298)
        Me.splcVariableInitialization.SplitterDistance = 498
        Me.splcVariableInitialization.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.FlowLayoutPanel6)
        Me.GroupBox2.Location = New System.Drawing.Point(5, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 272)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "How to initialize local variables in C#"
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.Controls.Add(Me.rbAlwaysInitialize)
        Me.FlowLayoutPanel6.Controls.Add(Me.rbInitializeWhenNecessary)
        Me.FlowLayoutPanel6.Controls.Add(Me.flpInitializeWhenNecessary)
        Me.FlowLayoutPanel6.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel6.Location = New System.Drawing.Point(10, 28)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(457, 235)
        Me.FlowLayoutPanel6.TabIndex = 0
        '
        'rbAlwaysInitialize
        '
        Me.rbAlwaysInitialize.AutoSize = True
        Me.rbAlwaysInitialize.Location = New System.Drawing.Point(3, 3)
        Me.rbAlwaysInitialize.Name = "rbAlwaysInitialize"
        Me.rbAlwaysInitialize.Size = New System.Drawing.Size(142, 24)
        Me.rbAlwaysInitialize.TabIndex = 0
        Me.rbAlwaysInitialize.TabStop = True
        Me.rbAlwaysInitialize.Text = "Always initialize"
        Me.rbAlwaysInitialize.UseVisualStyleBackColor = True
        '
        'rbInitializeWhenNecessary
        '
        Me.rbInitializeWhenNecessary.AutoSize = True
        Me.rbInitializeWhenNecessary.Location = New System.Drawing.Point(3, 33)
        Me.rbInitializeWhenNecessary.Name = "rbInitializeWhenNecessary"
        Me.rbInitializeWhenNecessary.Size = New System.Drawing.Size(209, 24)
        Me.rbInitializeWhenNecessary.TabIndex = 1
        Me.rbInitializeWhenNecessary.TabStop = True
        Me.rbInitializeWhenNecessary.Text = "Initialize when necessary"
        Me.rbInitializeWhenNecessary.UseVisualStyleBackColor = True
        '
        'flpInitializeWhenNecessary
        '
        Me.flpInitializeWhenNecessary.Controls.Add(Me.chkDetectDuringConversion)
        Me.flpInitializeWhenNecessary.Controls.Add(Me.chkRespondToCS0165)
        Me.flpInitializeWhenNecessary.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpInitializeWhenNecessary.Location = New System.Drawing.Point(20, 63)
        Me.flpInitializeWhenNecessary.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.flpInitializeWhenNecessary.Name = "flpInitializeWhenNecessary"
        Me.flpInitializeWhenNecessary.Size = New System.Drawing.Size(408, 86)
        Me.flpInitializeWhenNecessary.TabIndex = 2
        '
        'chkDetectDuringConversion
        '
        Me.chkDetectDuringConversion.AutoSize = True
        Me.chkDetectDuringConversion.Location = New System.Drawing.Point(3, 3)
        Me.chkDetectDuringConversion.Name = "chkDetectDuringConversion"
        Me.chkDetectDuringConversion.Size = New System.Drawing.Size(211, 24)
        Me.chkDetectDuringConversion.TabIndex = 0
        Me.chkDetectDuringConversion.Text = "Detect during conversion"
        Me.chkDetectDuringConversion.UseVisualStyleBackColor = True
        '
        'chkRespondToCS0165
        '
        Me.chkRespondToCS0165.AutoSize = True
        Me.chkRespondToCS0165.Location = New System.Drawing.Point(3, 33)
        Me.chkRespondToCS0165.Name = "chkRespondToCS0165"
        Me.chkRespondToCS0165.Size = New System.Drawing.Size(372, 24)
        Me.chkRespondToCS0165.TabIndex = 1
        Me.chkRespondToCS0165.Text = "Respond to CS0165 compiler errors and correct"
        Me.chkRespondToCS0165.UseVisualStyleBackColor = True
        '
        'gbCSharpCodeVariableInitialization
        '
        Me.gbCSharpCodeVariableInitialization.Controls.Add(Me.seCSharpVariableInitialization)
        Me.gbCSharpCodeVariableInitialization.Location = New System.Drawing.Point(5, 4)
        Me.gbCSharpCodeVariableInitialization.Name = "gbCSharpCodeVariableInitialization"
        Me.gbCSharpCodeVariableInitialization.Size = New System.Drawing.Size(294, 271)
        Me.gbCSharpCodeVariableInitialization.TabIndex = 0
        Me.gbCSharpCodeVariableInitialization.TabStop = False
        Me.gbCSharpCodeVariableInitialization.Text = "C# Code"
        '
        'seCSharpVariableInitialization
        '
        Me.seCSharpVariableInitialization.Dock = System.Windows.Forms.DockStyle.Fill
        Document3.Language = Me.CSharpSyntaxLanguage1
        Document3.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        Document3.Text = "int i;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "int j;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "int k;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "string s;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "k = 3;" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "j = i;  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "s += " & Global.Microsoft.VisualBasic.ChrW(34) & "a" & Global.Microsoft.VisualBasic.ChrW(34) & "; " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.seCSharpVariableInitialization.Document = Document3
        Me.seCSharpVariableInitialization.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.seCSharpVariableInitialization.LineNumberMarginWidth = 10
        Me.seCSharpVariableInitialization.Location = New System.Drawing.Point(3, 22)
        Me.seCSharpVariableInitialization.Name = "seCSharpVariableInitialization"
        VisualStudio2005SyntaxEditorRenderer3.ResetAllPropertiesOnSystemColorChange = False
        Me.seCSharpVariableInitialization.Renderer = VisualStudio2005SyntaxEditorRenderer3
        Me.seCSharpVariableInitialization.ScrollBarType = ActiproSoftware.SyntaxEditor.ScrollBarType.ForcedVertical
        Me.seCSharpVariableInitialization.Size = New System.Drawing.Size(288, 246)
        Me.seCSharpVariableInitialization.SplitType = ActiproSoftware.SyntaxEditor.SyntaxEditorSplitType.None
        Me.seCSharpVariableInitialization.TabIndex = 15
        '
        'tpCompilerErrorCorrection
        '
        Me.tpCompilerErrorCorrection.Controls.Add(Me.flpCompilerErrorCorrection)
        Me.tpCompilerErrorCorrection.Location = New System.Drawing.Point(4, 29)
        Me.tpCompilerErrorCorrection.Name = "tpCompilerErrorCorrection"
        Me.tpCompilerErrorCorrection.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCompilerErrorCorrection.Size = New System.Drawing.Size(1136, 760)
        Me.tpCompilerErrorCorrection.TabIndex = 12
        Me.tpCompilerErrorCorrection.Text = "Compiler Error Correction"
        Me.tpCompilerErrorCorrection.UseVisualStyleBackColor = True
        '
        'flpCompilerErrorCorrection
        '
        Me.flpCompilerErrorCorrection.Controls.Add(Me.gbCompilerErrorCorrection)
        Me.flpCompilerErrorCorrection.Location = New System.Drawing.Point(10, 7)
        Me.flpCompilerErrorCorrection.Name = "flpCompilerErrorCorrection"
        Me.flpCompilerErrorCorrection.Size = New System.Drawing.Size(1115, 690)
        Me.flpCompilerErrorCorrection.TabIndex = 3
        '
        'gbCompilerErrorCorrection
        '
        Me.gbCompilerErrorCorrection.Controls.Add(Me.flpCompilerErrorCorrection2)
        Me.gbCompilerErrorCorrection.Location = New System.Drawing.Point(3, 3)
        Me.gbCompilerErrorCorrection.Name = "gbCompilerErrorCorrection"
        Me.gbCompilerErrorCorrection.Size = New System.Drawing.Size(963, 642)
        Me.gbCompilerErrorCorrection.TabIndex = 1
        Me.gbCompilerErrorCorrection.TabStop = False
        Me.gbCompilerErrorCorrection.Text = "C# Compiler Error Correction"
        '
        'flpCompilerErrorCorrection2
        '
        Me.flpCompilerErrorCorrection2.Controls.Add(Me.Label39)
        Me.flpCompilerErrorCorrection2.Controls.Add(Me.flpCompilerErrorCorrection3)
        Me.flpCompilerErrorCorrection2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpCompilerErrorCorrection2.Location = New System.Drawing.Point(8, 26)
        Me.flpCompilerErrorCorrection2.Name = "flpCompilerErrorCorrection2"
        Me.flpCompilerErrorCorrection2.Size = New System.Drawing.Size(910, 570)
        Me.flpCompilerErrorCorrection2.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(3, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label39.Size = New System.Drawing.Size(885, 165)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = resources.GetString("Label39.Text")
        '
        'flpCompilerErrorCorrection3
        '
        Me.flpCompilerErrorCorrection3.Controls.Add(Me.chkFixCompilerErrors)
        Me.flpCompilerErrorCorrection3.Controls.Add(Me.flpCompilerPasses)
        Me.flpCompilerErrorCorrection3.Controls.Add(Me.chkUseOriginalConvertedLine)
        Me.flpCompilerErrorCorrection3.Controls.Add(Me.FlowLayoutPanel14)
        Me.flpCompilerErrorCorrection3.Controls.Add(Me.chkUseRoslyn)
        Me.flpCompilerErrorCorrection3.Controls.Add(Me.Label46)
        Me.flpCompilerErrorCorrection3.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpCompilerErrorCorrection3.Location = New System.Drawing.Point(3, 168)
        Me.flpCompilerErrorCorrection3.Name = "flpCompilerErrorCorrection3"
        Me.flpCompilerErrorCorrection3.Size = New System.Drawing.Size(856, 299)
        Me.flpCompilerErrorCorrection3.TabIndex = 0
        '
        'chkFixCompilerErrors
        '
        Me.chkFixCompilerErrors.AutoSize = True
        Me.chkFixCompilerErrors.Location = New System.Drawing.Point(3, 3)
        Me.chkFixCompilerErrors.Name = "chkFixCompilerErrors"
        Me.chkFixCompilerErrors.Size = New System.Drawing.Size(280, 24)
        Me.chkFixCompilerErrors.TabIndex = 3
        Me.chkFixCompilerErrors.Text = "Automatically fix C# compiler errors"
        Me.chkFixCompilerErrors.UseVisualStyleBackColor = True
        '
        'flpCompilerPasses
        '
        Me.flpCompilerPasses.Controls.Add(Me.Label45)
        Me.flpCompilerPasses.Controls.Add(Me.nudCompilerPasses)
        Me.flpCompilerPasses.Location = New System.Drawing.Point(20, 33)
        Me.flpCompilerPasses.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.flpCompilerPasses.Name = "flpCompilerPasses"
        Me.flpCompilerPasses.Size = New System.Drawing.Size(408, 43)
        Me.flpCompilerPasses.TabIndex = 2
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(3, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label45.Size = New System.Drawing.Size(130, 25)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "Compiler passes:"
        '
        'nudCompilerPasses
        '
        Me.nudCompilerPasses.Location = New System.Drawing.Point(139, 3)
        Me.nudCompilerPasses.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudCompilerPasses.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudCompilerPasses.Name = "nudCompilerPasses"
        Me.nudCompilerPasses.Size = New System.Drawing.Size(66, 26)
        Me.nudCompilerPasses.TabIndex = 1
        Me.nudCompilerPasses.Value = New Decimal(New Integer() {99, 0, 0, 0})
        '
        'chkUseOriginalConvertedLine
        '
        Me.chkUseOriginalConvertedLine.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUseOriginalConvertedLine.Location = New System.Drawing.Point(3, 82)
        Me.chkUseOriginalConvertedLine.Name = "chkUseOriginalConvertedLine"
        Me.chkUseOriginalConvertedLine.Size = New System.Drawing.Size(851, 59)
        Me.chkUseOriginalConvertedLine.TabIndex = 5
        Me.chkUseOriginalConvertedLine.Text = "Use original converted line if automatic C# compiler error currection is unsucces" & _
    "sful.  This prevents line ""garbling""."
        Me.chkUseOriginalConvertedLine.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUseOriginalConvertedLine.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel14
        '
        Me.FlowLayoutPanel14.Controls.Add(Me.Label55)
        Me.FlowLayoutPanel14.Controls.Add(Me.cboCompileMethod)
        Me.FlowLayoutPanel14.Location = New System.Drawing.Point(3, 147)
        Me.FlowLayoutPanel14.Name = "FlowLayoutPanel14"
        Me.FlowLayoutPanel14.Size = New System.Drawing.Size(816, 42)
        Me.FlowLayoutPanel14.TabIndex = 7
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(3, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label55.Size = New System.Drawing.Size(144, 25)
        Me.Label55.TabIndex = 0
        Me.Label55.Text = "C# compiler to use:"
        '
        'cboCompileMethod
        '
        Me.cboCompileMethod.FormattingEnabled = True
        Me.cboCompileMethod.Location = New System.Drawing.Point(153, 3)
        Me.cboCompileMethod.Name = "cboCompileMethod"
        Me.cboCompileMethod.Size = New System.Drawing.Size(371, 28)
        Me.cboCompileMethod.TabIndex = 1
        Me.cboCompileMethod.Text = ".Net Framework, Visual Studio if necessary"
        '
        'chkUseRoslyn
        '
        Me.chkUseRoslyn.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUseRoslyn.Location = New System.Drawing.Point(3, 195)
        Me.chkUseRoslyn.Name = "chkUseRoslyn"
        Me.chkUseRoslyn.Size = New System.Drawing.Size(851, 58)
        Me.chkUseRoslyn.TabIndex = 6
        Me.chkUseRoslyn.Text = "For the .Net Framework compiler, use Roslyn (2015 and above)"
        Me.chkUseRoslyn.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkUseRoslyn.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(3, 256)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(368, 20)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "(You should normally not change these settings)"
        '
        'tpEncoding
        '
        Me.tpEncoding.Controls.Add(Me.flpEncoding)
        Me.tpEncoding.Location = New System.Drawing.Point(4, 29)
        Me.tpEncoding.Name = "tpEncoding"
        Me.tpEncoding.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEncoding.Size = New System.Drawing.Size(1136, 760)
        Me.tpEncoding.TabIndex = 13
        Me.tpEncoding.Text = "Encoding"
        Me.tpEncoding.UseVisualStyleBackColor = True
        '
        'flpEncoding
        '
        Me.flpEncoding.Controls.Add(Me.gbEncoding)
        Me.flpEncoding.Location = New System.Drawing.Point(10, 7)
        Me.flpEncoding.Name = "flpEncoding"
        Me.flpEncoding.Size = New System.Drawing.Size(1115, 576)
        Me.flpEncoding.TabIndex = 4
        '
        'gbEncoding
        '
        Me.gbEncoding.Controls.Add(Me.flpEncoding2)
        Me.gbEncoding.Location = New System.Drawing.Point(3, 3)
        Me.gbEncoding.Name = "gbEncoding"
        Me.gbEncoding.Size = New System.Drawing.Size(963, 546)
        Me.gbEncoding.TabIndex = 1
        Me.gbEncoding.TabStop = False
        Me.gbEncoding.Text = "File Encoding"
        '
        'flpEncoding2
        '
        Me.flpEncoding2.Controls.Add(Me.Label47)
        Me.flpEncoding2.Controls.Add(Me.FlowLayoutPanel12)
        Me.flpEncoding2.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpEncoding2.Location = New System.Drawing.Point(8, 26)
        Me.flpEncoding2.Name = "flpEncoding2"
        Me.flpEncoding2.Size = New System.Drawing.Size(910, 519)
        Me.flpEncoding2.TabIndex = 0
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(3, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.Label47.Size = New System.Drawing.Size(885, 63)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = resources.GetString("Label47.Text")
        '
        'FlowLayoutPanel12
        '
        Me.FlowLayoutPanel12.Controls.Add(Me.Label48)
        Me.FlowLayoutPanel12.Controls.Add(Me.lstEncoding)
        Me.FlowLayoutPanel12.Controls.Add(Me.chkDetectBom)
        Me.FlowLayoutPanel12.Controls.Add(Me.Label49)
        Me.FlowLayoutPanel12.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel12.Location = New System.Drawing.Point(3, 66)
        Me.FlowLayoutPanel12.Name = "FlowLayoutPanel12"
        Me.FlowLayoutPanel12.Size = New System.Drawing.Size(491, 294)
        Me.FlowLayoutPanel12.TabIndex = 0
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(3, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(107, 20)
        Me.Label48.TabIndex = 0
        Me.Label48.Text = "File encoding:"
        '
        'lstEncoding
        '
        Me.lstEncoding.FormattingEnabled = True
        Me.lstEncoding.ItemHeight = 20
        Me.lstEncoding.Items.AddRange(New Object() {"Default", "ASCII", "Big Endian Unicode", "Unicode", "UTF32", "UTF7", "UTF8"})
        Me.lstEncoding.Location = New System.Drawing.Point(3, 23)
        Me.lstEncoding.Name = "lstEncoding"
        Me.lstEncoding.Size = New System.Drawing.Size(433, 84)
        Me.lstEncoding.TabIndex = 1
        '
        'chkDetectBom
        '
        Me.chkDetectBom.AutoSize = True
        Me.chkDetectBom.Location = New System.Drawing.Point(3, 113)
        Me.chkDetectBom.Name = "chkDetectBom"
        Me.chkDetectBom.Size = New System.Drawing.Size(365, 24)
        Me.chkDetectBom.TabIndex = 2
        Me.chkDetectBom.Text = "Detect encoding from Byte Order Marks (BOM)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.chkDetectBom.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(3, 145)
        Me.Label49.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(368, 20)
        Me.Label49.TabIndex = 5
        Me.Label49.Text = "(You should normally not change these settings)"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.gbDiagnostics)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1136, 760)
        Me.TabPage2.TabIndex = 14
        Me.TabPage2.Text = "Diagnostics"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'gbDiagnostics
        '
        Me.gbDiagnostics.Controls.Add(Me.FlowLayoutPanel8)
        Me.gbDiagnostics.Location = New System.Drawing.Point(5, 4)
        Me.gbDiagnostics.Name = "gbDiagnostics"
        Me.gbDiagnostics.Size = New System.Drawing.Size(933, 809)
        Me.gbDiagnostics.TabIndex = 1
        Me.gbDiagnostics.TabStop = False
        Me.gbDiagnostics.Text = "LorneRex Diagnostics"
        '
        'FlowLayoutPanel8
        '
        Me.FlowLayoutPanel8.Controls.Add(Me.lblDiagDescription)
        Me.FlowLayoutPanel8.Controls.Add(Me.GroupBox4)
        Me.FlowLayoutPanel8.Controls.Add(Me.TableLayoutPanel4)
        Me.FlowLayoutPanel8.Controls.Add(Me.lblDiagStatus)
        Me.FlowLayoutPanel8.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel8.Location = New System.Drawing.Point(8, 26)
        Me.FlowLayoutPanel8.Name = "FlowLayoutPanel8"
        Me.FlowLayoutPanel8.Size = New System.Drawing.Size(885, 635)
        Me.FlowLayoutPanel8.TabIndex = 11
        '
        'lblDiagDescription
        '
        Me.lblDiagDescription.Location = New System.Drawing.Point(3, 0)
        Me.lblDiagDescription.Name = "lblDiagDescription"
        Me.lblDiagDescription.Size = New System.Drawing.Size(869, 82)
        Me.lblDiagDescription.TabIndex = 0
        Me.lblDiagDescription.Text = resources.GetString("lblDiagDescription.Text")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.FlowLayoutPanel13)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 85)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(851, 89)
        Me.GroupBox4.TabIndex = 107
        Me.GroupBox4.TabStop = False
        '
        'FlowLayoutPanel13
        '
        Me.FlowLayoutPanel13.Controls.Add(Me.btnDiagOn)
        Me.FlowLayoutPanel13.Controls.Add(Me.btnDiagOff)
        Me.FlowLayoutPanel13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel13.Location = New System.Drawing.Point(3, 22)
        Me.FlowLayoutPanel13.Name = "FlowLayoutPanel13"
        Me.FlowLayoutPanel13.Size = New System.Drawing.Size(845, 64)
        Me.FlowLayoutPanel13.TabIndex = 1
        '
        'btnDiagOn
        '
        Me.btnDiagOn.AutoSize = True
        Me.btnDiagOn.Location = New System.Drawing.Point(3, 3)
        Me.btnDiagOn.Name = "btnDiagOn"
        Me.btnDiagOn.Size = New System.Drawing.Size(261, 44)
        Me.btnDiagOn.TabIndex = 0
        Me.btnDiagOn.Text = "Turn Diagnostics On"
        Me.btnDiagOn.UseVisualStyleBackColor = True
        '
        'btnDiagOff
        '
        Me.btnDiagOff.AutoSize = True
        Me.btnDiagOff.Location = New System.Drawing.Point(270, 3)
        Me.btnDiagOff.Name = "btnDiagOff"
        Me.btnDiagOff.Size = New System.Drawing.Size(263, 44)
        Me.btnDiagOff.TabIndex = 1
        Me.btnDiagOff.Text = "Turn Diagnostics Off"
        Me.btnDiagOff.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 180)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel4.TabIndex = 104
        '
        'lblDiagStatus
        '
        Me.lblDiagStatus.AutoSize = True
        Me.lblDiagStatus.ForeColor = System.Drawing.Color.Red
        Me.lblDiagStatus.Location = New System.Drawing.Point(3, 183)
        Me.lblDiagStatus.Name = "lblDiagStatus"
        Me.lblDiagStatus.Size = New System.Drawing.Size(210, 20)
        Me.lblDiagStatus.TabIndex = 2
        Me.lblDiagStatus.Text = "Diagnostics are currently off." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "gear.ico")
        Me.ImageList1.Images.SetKeyName(4, "colors.ico")
        '
        'btlClose
        '
        Me.btlClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btlClose.AutoSize = True
        Me.btlClose.Location = New System.Drawing.Point(481, 10)
        Me.btlClose.Name = "btlClose"
        Me.btlClose.Size = New System.Drawing.Size(115, 43)
        Me.btlClose.TabIndex = 99
        Me.btlClose.Text = "Close"
        '
        'tvOptions
        '
        Me.tvOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvOptions.HideSelection = False
        Me.tvOptions.Location = New System.Drawing.Point(0, 0)
        Me.tvOptions.Name = "tvOptions"
        TreeNode1.ImageIndex = 7
        TreeNode1.Name = "nodProgramFlow"
        TreeNode1.SelectedImageKey = "monitor2.ico"
        TreeNode1.Text = "Program navigation"
        TreeNode2.Name = "nodTargetFolders"
        TreeNode2.Text = "Target folders"
        TreeNode3.Name = "nodLinkedFiles"
        TreeNode3.Text = "Linked files"
        TreeNode4.Name = "nodStringSubstitution"
        TreeNode4.Text = "String substitution"
        TreeNode5.ImageIndex = 3
        TreeNode5.Name = "nodGeneralConversionLogic"
        TreeNode5.SelectedImageIndex = 3
        TreeNode5.Text = "General"
        TreeNode6.ImageIndex = 1
        TreeNode6.Name = "nodVBNamespace"
        TreeNode6.SelectedImageIndex = 1
        TreeNode6.Text = "VB namespace"
        TreeNode7.ImageIndex = 2
        TreeNode7.Name = "nodWith"
        TreeNode7.SelectedImageIndex = 2
        TreeNode7.Text = "With statements"
        TreeNode8.Name = "nodVariableInitialization"
        TreeNode8.Text = "Local variable initialization"
        TreeNode9.ImageIndex = 6
        TreeNode9.Name = "nodConversionLogic"
        TreeNode9.SelectedImageKey = "wrench.ico"
        TreeNode9.Text = "Conversion logic"
        TreeNode10.Name = "nodNotesAndProblems"
        TreeNode10.Text = "Notes / Problems"
        TreeNode11.ImageIndex = 5
        TreeNode11.Name = "nodIndentation"
        TreeNode11.SelectedImageKey = "NOTE12.ICO"
        TreeNode11.Text = "Indentation"
        TreeNode12.ImageIndex = 5
        TreeNode12.Name = "nodBraces"
        TreeNode12.SelectedImageIndex = 5
        TreeNode12.Text = "Braces and new lines"
        TreeNode13.ImageIndex = 5
        TreeNode13.Name = "nodCSharpFormatting"
        TreeNode13.SelectedImageIndex = 5
        TreeNode13.Text = "C# formatting"
        TreeNode14.Name = "nodCompilerErrorCorrection"
        TreeNode14.Text = "Compiler error correction"
        TreeNode15.Name = "nodEncoding"
        TreeNode15.Text = "File encoding"
        TreeNode16.Name = "Node0"
        TreeNode16.Text = "Diagnostics"
        TreeNode17.Name = "nodAdvanced"
        TreeNode17.Text = "Advanced"
        Me.tvOptions.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode9, TreeNode10, TreeNode13, TreeNode17})
        Me.tvOptions.Size = New System.Drawing.Size(233, 580)
        Me.tvOptions.TabIndex = 100
        '
        'pnlDetails
        '
        Me.pnlDetails.Location = New System.Drawing.Point(32, 4)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(77, 46)
        Me.pnlDetails.TabIndex = 101
        '
        'flpBottom
        '
        Me.flpBottom.Controls.Add(Me.btnImport)
        Me.flpBottom.Controls.Add(Me.btnExport)
        Me.flpBottom.Controls.Add(Me.btnRestoreDefaults)
        Me.flpBottom.Controls.Add(Me.btlClose)
        Me.flpBottom.Controls.Add(Me.btnApply)
        Me.flpBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.flpBottom.Location = New System.Drawing.Point(0, 580)
        Me.flpBottom.Name = "flpBottom"
        Me.flpBottom.Padding = New System.Windows.Forms.Padding(5, 7, 0, 0)
        Me.flpBottom.Size = New System.Drawing.Size(1024, 57)
        Me.flpBottom.TabIndex = 102
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.AutoSize = True
        Me.btnImport.Location = New System.Drawing.Point(8, 10)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(115, 43)
        Me.btnImport.TabIndex = 102
        Me.btnImport.Text = "Import"
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExport.AutoSize = True
        Me.btnExport.Location = New System.Drawing.Point(129, 10)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(116, 43)
        Me.btnExport.TabIndex = 101
        Me.btnExport.Text = "Export"
        '
        'btnRestoreDefaults
        '
        Me.btnRestoreDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestoreDefaults.AutoSize = True
        Me.btnRestoreDefaults.Location = New System.Drawing.Point(251, 10)
        Me.btnRestoreDefaults.Name = "btnRestoreDefaults"
        Me.btnRestoreDefaults.Size = New System.Drawing.Size(224, 43)
        Me.btnRestoreDefaults.TabIndex = 100
        Me.btnRestoreDefaults.Text = "Restore Defaults"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.AutoSize = True
        Me.btnApply.Location = New System.Drawing.Point(602, 10)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(116, 43)
        Me.btnApply.TabIndex = 103
        Me.btnApply.Text = "Apply"
        '
        'splcOptions
        '
        Me.splcOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcOptions.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splcOptions.Location = New System.Drawing.Point(0, 0)
        Me.splcOptions.Name = "splcOptions"
        '
        'splcOptions.Panel1
        '
        Me.splcOptions.Panel1.Controls.Add(Me.tvOptions)
        '
        'splcOptions.Panel2
        '
        Me.splcOptions.Panel2.Controls.Add(Me.lblLine)
        Me.splcOptions.Panel2.Controls.Add(Me.tcOptions)
        Me.splcOptions.Panel2.Controls.Add(Me.pnlDetails)
        Me.splcOptions.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.splcOptions.Size = New System.Drawing.Size(1024, 580)
        Me.splcOptions.SplitterDistance = 233
        Me.splcOptions.TabIndex = 103
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblLine.Location = New System.Drawing.Point(0, 579)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(777, 1)
        Me.lblLine.TabIndex = 102
        '
        'sfdExportOptions
        '
        Me.sfdExportOptions.FileName = "lornerex"
        Me.sfdExportOptions.Filter = "LorneRex options|*.options"
        Me.sfdExportOptions.Title = "Export LorneRex Options"
        '
        'ofdImportOptions
        '
        Me.ofdImportOptions.FileName = "lornerex"
        Me.ofdImportOptions.Filter = "LorneRex options|*.options"
        Me.ofdImportOptions.Title = "Import LorneRex Options"
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(1024, 637)
        Me.Controls.Add(Me.splcOptions)
        Me.Controls.Add(Me.flpBottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOptions"
        Me.Text = "Conversion Options"
        Me.tcOptions.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.flpGeneral.ResumeLayout(False)
        Me.gbRefAndOutArguments.ResumeLayout(False)
        Me.gbRefAndOutArguments.PerformLayout()
        Me.flpRefAndOut.ResumeLayout(False)
        Me.flpRefAndOut.PerformLayout()
        Me.gbMisc.ResumeLayout(False)
        Me.FlowLayoutPanel7.ResumeLayout(False)
        Me.FlowLayoutPanel7.PerformLayout()
        CType(Me.udNbrParallelProcesses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPlusMinus.ResumeLayout(False)
        Me.gbPlusMinus.PerformLayout()
        Me.flpPlusMinus.ResumeLayout(False)
        Me.flpPlusMinus.PerformLayout()
        Me.tpVBNamespace.ResumeLayout(False)
        Me.tpVBNamespace.PerformLayout()
        Me.flpVbNamespace.ResumeLayout(False)
        Me.gbReduceDependencies.ResumeLayout(False)
        Me.gbReduceDependencies.PerformLayout()
        Me.flpReduceDependenciesOnVbNamespace.ResumeLayout(False)
        Me.flpReduceDependenciesOnVbNamespace.PerformLayout()
        Me.flpVbNamespaceSelectAllNone.ResumeLayout(False)
        Me.flpVbNamespaceSelectAllNone.PerformLayout()
        Me.flpConvertVbCrLf.ResumeLayout(False)
        Me.flpConvertVbCrLf.PerformLayout()
        Me.tpWith.ResumeLayout(False)
        Me.flpWith.ResumeLayout(False)
        Me.gbWith.ResumeLayout(False)
        Me.gbWith.PerformLayout()
        Me.flpWithStatements.ResumeLayout(False)
        Me.flpWithStatements.PerformLayout()
        Me.FlowLayoutPanel9.ResumeLayout(False)
        Me.FlowLayoutPanel9.PerformLayout()
        Me.flpWithCode.ResumeLayout(False)
        Me.flpWithCode.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpCSharpIndentation.ResumeLayout(False)
        Me.splcCSharpIndentation.Panel1.ResumeLayout(False)
        Me.splcCSharpIndentation.Panel1.PerformLayout()
        Me.splcCSharpIndentation.Panel2.ResumeLayout(False)
        CType(Me.splcCSharpIndentation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcCSharpIndentation.ResumeLayout(False)
        Me.flpIndentation.ResumeLayout(False)
        Me.grpIndentCharLength.ResumeLayout(False)
        Me.grpIndentCharLength.PerformLayout()
        Me.flpIndentCharLength.ResumeLayout(False)
        Me.flpIndentCharLength.PerformLayout()
        CType(Me.udNbrIndents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpIndentTheFollowing.ResumeLayout(False)
        Me.grpIndentTheFollowing.PerformLayout()
        Me.flpIndent.ResumeLayout(False)
        Me.flpIndent.PerformLayout()
        Me.grpGotoLabels.ResumeLayout(False)
        Me.grpGotoLabels.PerformLayout()
        Me.flpGotoLabels.ResumeLayout(False)
        Me.flpGotoLabels.PerformLayout()
        Me.gbCSharpCodeIndent.ResumeLayout(False)
        Me.gbCSharpCodeIndent.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.splcCSharpBraces.Panel1.ResumeLayout(False)
        Me.splcCSharpBraces.Panel2.ResumeLayout(False)
        CType(Me.splcCSharpBraces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcCSharpBraces.ResumeLayout(False)
        Me.flpBracesNewLines.ResumeLayout(False)
        Me.gbBracesInControlBlocks.ResumeLayout(False)
        Me.gbBracesInControlBlocks.PerformLayout()
        Me.flpBracesInControlBlocks.ResumeLayout(False)
        Me.flpBracesInControlBlocks.PerformLayout()
        Me.gbNewLines.ResumeLayout(False)
        Me.gbNewLines.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        Me.FlowLayoutPanel5.PerformLayout()
        Me.FlowLayoutPanel11.ResumeLayout(False)
        Me.FlowLayoutPanel11.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel10.ResumeLayout(False)
        Me.FlowLayoutPanel10.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.gbCSharpCodeBraces.ResumeLayout(False)
        Me.gbCSharpCodeBraces.PerformLayout()
        Me.tpProgramFlow.ResumeLayout(False)
        Me.flpProgramNavigation.ResumeLayout(False)
        Me.gbProgramNavigation.ResumeLayout(False)
        Me.gbProgramNavigation.PerformLayout()
        Me.tlpProgramNavigation.ResumeLayout(False)
        Me.tlpProgramNavigation.PerformLayout()
        Me.tpNotesAndProblems.ResumeLayout(False)
        Me.tpNotesAndProblems.PerformLayout()
        Me.flpNotesProblems.ResumeLayout(False)
        Me.gbNotesProblems.ResumeLayout(False)
        Me.gbNotesProblems.PerformLayout()
        Me.tlpNotesAndProblems.ResumeLayout(False)
        Me.tlpNotesAndProblems.PerformLayout()
        Me.tpTargetFolder.ResumeLayout(False)
        Me.tpTargetFolder.PerformLayout()
        Me.flpTargetFolder.ResumeLayout(False)
        Me.gbTargetFolders.ResumeLayout(False)
        Me.flpTargetFolderDetails.ResumeLayout(False)
        Me.flpTargetFolderDetails.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tpLinkedFiles.ResumeLayout(False)
        Me.tpLinkedFiles.PerformLayout()
        Me.flpLinkedFiles.ResumeLayout(False)
        Me.gbLinkedFiles.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.tpStringSubstitution.ResumeLayout(False)
        Me.flpStringSubstitution.ResumeLayout(False)
        Me.gbStringReplacements.ResumeLayout(False)
        Me.flpStringReplacements2.ResumeLayout(False)
        Me.cmStringSubstitution.ResumeLayout(False)
        Me.flpSubstitutionButtons.ResumeLayout(False)
        Me.tpVariableInitialization.ResumeLayout(False)
        Me.flpVariableInitialization.ResumeLayout(False)
        Me.gbVariableInitialization.ResumeLayout(False)
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.splcVariableInitialization.Panel1.ResumeLayout(False)
        Me.splcVariableInitialization.Panel2.ResumeLayout(False)
        CType(Me.splcVariableInitialization, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcVariableInitialization.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.flpInitializeWhenNecessary.ResumeLayout(False)
        Me.flpInitializeWhenNecessary.PerformLayout()
        Me.gbCSharpCodeVariableInitialization.ResumeLayout(False)
        Me.tpCompilerErrorCorrection.ResumeLayout(False)
        Me.flpCompilerErrorCorrection.ResumeLayout(False)
        Me.gbCompilerErrorCorrection.ResumeLayout(False)
        Me.flpCompilerErrorCorrection2.ResumeLayout(False)
        Me.flpCompilerErrorCorrection3.ResumeLayout(False)
        Me.flpCompilerErrorCorrection3.PerformLayout()
        Me.flpCompilerPasses.ResumeLayout(False)
        Me.flpCompilerPasses.PerformLayout()
        CType(Me.nudCompilerPasses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel14.ResumeLayout(False)
        Me.FlowLayoutPanel14.PerformLayout()
        Me.tpEncoding.ResumeLayout(False)
        Me.flpEncoding.ResumeLayout(False)
        Me.gbEncoding.ResumeLayout(False)
        Me.flpEncoding2.ResumeLayout(False)
        Me.FlowLayoutPanel12.ResumeLayout(False)
        Me.FlowLayoutPanel12.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.gbDiagnostics.ResumeLayout(False)
        Me.FlowLayoutPanel8.ResumeLayout(False)
        Me.FlowLayoutPanel8.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.FlowLayoutPanel13.ResumeLayout(False)
        Me.FlowLayoutPanel13.PerformLayout()
        Me.flpBottom.ResumeLayout(False)
        Me.flpBottom.PerformLayout()
        Me.splcOptions.Panel1.ResumeLayout(False)
        Me.splcOptions.Panel2.ResumeLayout(False)
        CType(Me.splcOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
