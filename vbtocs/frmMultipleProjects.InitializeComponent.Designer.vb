Partial Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMultipleProjects))
        Me.ilLinks = New System.Windows.Forms.ImageList(Me.components)
        Me.sbMain = New System.Windows.Forms.StatusBar()
        Me.sbpNbrProjects = New System.Windows.Forms.StatusBarPanel()
        Me.sbpPathName = New System.Windows.Forms.StatusBarPanel()
        Me.ilMain = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuSeperator3 = New System.Windows.Forms.MenuItem()
        Me.mnuSeperator4 = New System.Windows.Forms.MenuItem()
        Me.mnuAddProject = New System.Windows.Forms.MenuItem()
        Me.mnuAddProjectsInFolder = New System.Windows.Forms.MenuItem()
        Me.mnuAddProjectsInSolution = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuRemoveSelectedProjects = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.mnuClearList = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuCheckSelected_Projects = New System.Windows.Forms.MenuItem()
        Me.cmLvProjects = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ProjectDetailsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenOriginalVBNetProjectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenConvertedCProjectToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenVBProjectInNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCSharpProjectInNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExplorerHere1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2003 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2005 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2008 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2010 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2012 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2013 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2015 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2017 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu2019 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompileVBProjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompileCSharpProjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveSelectedProjectsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConvertSelectedProjectsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddCommentToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.fbdProjects = New System.Windows.Forms.FolderBrowserDialog()
        Me.ofdSolution = New System.Windows.Forms.OpenFileDialog()
        Me.ofdProject = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnAddProjectToList = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuAddProjectToList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddProjects = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddProjectsInFolderAndSubfolders = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddProjectsInASolution = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConvertAllProjects = New System.Windows.Forms.ToolStripButton()
        Me.btnConvertSelectedProjects = New System.Windows.Forms.ToolStripButton()
        Me.btnConvertErrors = New System.Windows.Forms.ToolStripButton()
        Me.btnProjectDetails = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenVBProject = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenCSharpProject = New System.Windows.Forms.ToolStripButton()
        Me.btnGroupStats = New System.Windows.Forms.ToolStripButton()
        Me.btnConvertMultipleComputers = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewProjectListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenProjectListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveProjectListAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameProjectListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteThisProjectListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportProjectListFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportProjectListToFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddProjectsInFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddProjectsInFolderAndItsSubfoldersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddProjectsInSolutionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepFileUtility = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAddAllProjectsInDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddExistingProjectsContainingCompilerErrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConvertAllProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenOriginalVBNetProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenConvertedCProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenVBProjectFileInNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCSharpProjectFileInNotepad = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExplorerHere = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2003 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2005 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2008 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2010 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2012 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2013 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2015 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2017 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSet2019 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveSelectedProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertSelectedProjectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddCommentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConversionOptionsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsByProjectStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsByProjectNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsByLinesOfCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsByNumberOfPotentialProblemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsBuNumberOfConversionNotesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProjectsByCompilerErrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjectsByConversionTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAllIssuesByProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllIssuesBySeverity = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.PotentialProblemsByProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PotentialProblemsBySeverityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PotentialProblemsByTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConversionNotesInListByProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConversionNotesInListBySeverityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConversionNotesInListByTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.CCompilerErrorsByProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CCompilerErrorsByErrorCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindReplaceInProjectPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetermineVBVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveProjectsContainingStringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindProjectPathsInListWhichDontExistToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilterByConversionStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilterByVSVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClearAllFilters = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompilerErrorCodesInListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompilerErrorTextsInListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVBCompilerErrors = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConvertSelectedInstantCSharp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvertAllInstantCSharp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCSharpProjectInstantCSharp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExcludeAssemblyTesting = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSharpSyntaxLanguage1 = New ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage(Me.components)
        Me.lvProjects = New ReportListView.ReportListView()
        Me.chStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chVersion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chLines = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chCsLines = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chProblems = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chNotes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chCsLinesInError = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chPctAccurate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chFullName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chVBCompile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chCSharpCompile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chConversionTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chComments = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(Me.sbpNbrProjects, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpPathName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmLvProjects.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ilLinks
        '
        Me.ilLinks.ImageStream = CType(resources.GetObject("ilLinks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilLinks.TransparentColor = System.Drawing.Color.Transparent
        Me.ilLinks.Images.SetKeyName(0, "wrench.ico")
        Me.ilLinks.Images.SetKeyName(1, "")
        Me.ilLinks.Images.SetKeyName(2, "")
        Me.ilLinks.Images.SetKeyName(3, "")
        Me.ilLinks.Images.SetKeyName(4, "")
        Me.ilLinks.Images.SetKeyName(5, "")
        Me.ilLinks.Images.SetKeyName(6, "")
        Me.ilLinks.Images.SetKeyName(7, "")
        Me.ilLinks.Images.SetKeyName(8, "")
        Me.ilLinks.Images.SetKeyName(9, "")
        Me.ilLinks.Images.SetKeyName(VBCOMPILE_COLINDEX, "")
        Me.ilLinks.Images.SetKeyName(CSHARPCOMPILE_COLINDEX, "")
        Me.ilLinks.Images.SetKeyName(12, "")
        Me.ilLinks.Images.SetKeyName(13, "")
        Me.ilLinks.Images.SetKeyName(14, "")
        Me.ilLinks.Images.SetKeyName(15, "")
        Me.ilLinks.Images.SetKeyName(16, "")
        Me.ilLinks.Images.SetKeyName(17, "")
        Me.ilLinks.Images.SetKeyName(18, "")
        Me.ilLinks.Images.SetKeyName(19, "")
        Me.ilLinks.Images.SetKeyName(20, "")
        Me.ilLinks.Images.SetKeyName(21, "")
        Me.ilLinks.Images.SetKeyName(22, "")
        Me.ilLinks.Images.SetKeyName(23, "")
        Me.ilLinks.Images.SetKeyName(24, "")
        Me.ilLinks.Images.SetKeyName(25, "")
        Me.ilLinks.Images.SetKeyName(26, "")
        Me.ilLinks.Images.SetKeyName(27, "")
        Me.ilLinks.Images.SetKeyName(28, "")
        Me.ilLinks.Images.SetKeyName(29, "warning.ico")
        Me.ilLinks.Images.SetKeyName(30, "")
        Me.ilLinks.Images.SetKeyName(31, "")
        Me.ilLinks.Images.SetKeyName(32, "")
        Me.ilLinks.Images.SetKeyName(33, "")
        Me.ilLinks.Images.SetKeyName(34, "")
        Me.ilLinks.Images.SetKeyName(35, "")
        Me.ilLinks.Images.SetKeyName(36, "")
        Me.ilLinks.Images.SetKeyName(37, "")
        Me.ilLinks.Images.SetKeyName(38, "")
        Me.ilLinks.Images.SetKeyName(FILTER_IMAGE_INDEX, "filter.ico")
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 759)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpNbrProjects, Me.sbpPathName})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(1629, 33)
        Me.sbMain.TabIndex = 1
        '
        'sbpNbrProjects
        '
        Me.sbpNbrProjects.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpNbrProjects.Name = "sbpNbrProjects"
        Me.sbpNbrProjects.Text = "0 Projects in List"
        Me.sbpNbrProjects.Width = 136
        '
        'sbpPathName
        '
        Me.sbpPathName.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpPathName.Name = "sbpPathName"
        Me.sbpPathName.Width = 1468
        '
        'ilMain
        '
        Me.ilMain.ImageStream = CType(resources.GetObject("ilMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilMain.TransparentColor = System.Drawing.Color.Transparent
        Me.ilMain.Images.SetKeyName(0, "")
        Me.ilMain.Images.SetKeyName(1, "")
        Me.ilMain.Images.SetKeyName(2, "")
        Me.ilMain.Images.SetKeyName(3, "")
        Me.ilMain.Images.SetKeyName(4, "")
        Me.ilMain.Images.SetKeyName(5, "")
        Me.ilMain.Images.SetKeyName(6, "")
        Me.ilMain.Images.SetKeyName(7, "")
        Me.ilMain.Images.SetKeyName(8, "")
        Me.ilMain.Images.SetKeyName(9, "")
        Me.ilMain.Images.SetKeyName(VBCOMPILE_COLINDEX, "")
        Me.ilMain.Images.SetKeyName(CSHARPCOMPILE_COLINDEX, "")
        Me.ilMain.Images.SetKeyName(12, "")
        Me.ilMain.Images.SetKeyName(13, "")
        Me.ilMain.Images.SetKeyName(14, "")
        Me.ilMain.Images.SetKeyName(15, "")
        Me.ilMain.Images.SetKeyName(16, "")
        Me.ilMain.Images.SetKeyName(17, "")
        Me.ilMain.Images.SetKeyName(18, "")
        Me.ilMain.Images.SetKeyName(19, "")
        Me.ilMain.Images.SetKeyName(20, "")
        Me.ilMain.Images.SetKeyName(21, "")
        Me.ilMain.Images.SetKeyName(22, "")
        Me.ilMain.Images.SetKeyName(23, "")
        Me.ilMain.Images.SetKeyName(24, "")
        Me.ilMain.Images.SetKeyName(25, "")
        Me.ilMain.Images.SetKeyName(26, "")
        Me.ilMain.Images.SetKeyName(27, "")
        Me.ilMain.Images.SetKeyName(28, "")
        Me.ilMain.Images.SetKeyName(29, "")
        Me.ilMain.Images.SetKeyName(30, "")
        Me.ilMain.Images.SetKeyName(31, "")
        Me.ilMain.Images.SetKeyName(32, "")
        Me.ilMain.Images.SetKeyName(33, "")
        Me.ilMain.Images.SetKeyName(34, "")
        Me.ilMain.Images.SetKeyName(35, "")
        Me.ilMain.Images.SetKeyName(36, "")
        Me.ilMain.Images.SetKeyName(37, "")
        Me.ilMain.Images.SetKeyName(38, "")
        Me.ilMain.Images.SetKeyName(FILTER_IMAGE_INDEX, "")
        Me.ilMain.Images.SetKeyName(40, "")
        Me.ilMain.Images.SetKeyName(41, "")
        Me.ilMain.Images.SetKeyName(42, "")
        Me.ilMain.Images.SetKeyName(43, "")
        Me.ilMain.Images.SetKeyName(44, "")
        Me.ilMain.Images.SetKeyName(45, "")
        Me.ilMain.Images.SetKeyName(46, "")
        Me.ilMain.Images.SetKeyName(47, "")
        '
        'mnuSeperator3
        '
        Me.mnuSeperator3.Index = -1
        Me.mnuSeperator3.Text = "-"
        '
        'mnuSeperator4
        '
        Me.mnuSeperator4.Index = -1
        Me.mnuSeperator4.Text = "-"
        '
        'mnuAddProject
        '
        Me.mnuAddProject.Index = -1
        Me.mnuAddProject.Text = "Add Project..."
        '
        'mnuAddProjectsInFolder
        '
        Me.mnuAddProjectsInFolder.Index = -1
        Me.mnuAddProjectsInFolder.ShowShortcut = False
        Me.mnuAddProjectsInFolder.Text = "Add Project in a Folder and its Subfolders..."
        '
        'mnuAddProjectsInSolution
        '
        Me.mnuAddProjectsInSolution.Index = -1
        Me.mnuAddProjectsInSolution.Text = "Add Projects in a Solution..."
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = -1
        Me.MenuItem10.Text = "-"
        '
        'mnuRemoveSelectedProjects
        '
        Me.mnuRemoveSelectedProjects.Index = -1
        Me.mnuRemoveSelectedProjects.Text = "Remove Selected Projects..."
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = -1
        Me.MenuItem16.Text = "-"
        '
        'mnuClearList
        '
        Me.mnuClearList.Index = -1
        Me.mnuClearList.Text = "Clear List..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = -1
        Me.MenuItem1.Text = "stuff"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = -1
        Me.MenuItem2.Text = "test"
        '
        'mnuCheckSelected_Projects
        '
        Me.mnuCheckSelected_Projects.Index = -1
        Me.mnuCheckSelected_Projects.Text = "Check Selected Projects..."
        '
        'cmLvProjects
        '
        Me.cmLvProjects.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmLvProjects.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjectDetailsToolStripMenuItem1, Me.ToolStripSeparator11, Me.OpenOriginalVBNetProjectToolStripMenuItem1, Me.OpenConvertedCProjectToolStripMenuItem1, Me.ToolStripSeparator12, Me.mnuOpenVBProjectInNotepad, Me.mnuOpenCSharpProjectInNotepad, Me.ToolStripSeparator17, Me.mnuExplorerHere1, Me.ToolStripSeparator13, Me.ToolStripMenuItem2, Me.mnuCompileVBProjects, Me.mnuCompileCSharpProjects, Me.RemoveSelectedProjectsToolStripMenuItem1, Me.ToolStripSeparator7, Me.ConvertSelectedProjectsToolStripMenuItem1, Me.ToolStripSeparator21, Me.AddCommentToolStripMenuItem1})
        Me.cmLvProjects.Name = "cmLvProjects"
        Me.cmLvProjects.Size = New System.Drawing.Size(379, 424)
        '
        'ProjectDetailsToolStripMenuItem1
        '
        Me.ProjectDetailsToolStripMenuItem1.Image = CType(resources.GetObject("ProjectDetailsToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ProjectDetailsToolStripMenuItem1.Name = "ProjectDetailsToolStripMenuItem1"
        Me.ProjectDetailsToolStripMenuItem1.Size = New System.Drawing.Size(378, 32)
        Me.ProjectDetailsToolStripMenuItem1.Text = "Project Details"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(375, 6)
        '
        'OpenOriginalVBNetProjectToolStripMenuItem1
        '
        Me.OpenOriginalVBNetProjectToolStripMenuItem1.Image = My.Resources.Resources.text_code
        Me.OpenOriginalVBNetProjectToolStripMenuItem1.Name = "OpenOriginalVBNetProjectToolStripMenuItem1"
        Me.OpenOriginalVBNetProjectToolStripMenuItem1.Size = New System.Drawing.Size(378, 32)
        Me.OpenOriginalVBNetProjectToolStripMenuItem1.Text = "Open VB.Net Project"
        '
        'OpenConvertedCProjectToolStripMenuItem1
        '
        Me.OpenConvertedCProjectToolStripMenuItem1.Image = My.Resources.Resources.text_code
        Me.OpenConvertedCProjectToolStripMenuItem1.Name = "OpenConvertedCProjectToolStripMenuItem1"
        Me.OpenConvertedCProjectToolStripMenuItem1.Size = New System.Drawing.Size(378, 32)
        Me.OpenConvertedCProjectToolStripMenuItem1.Text = "Open C# Project"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(375, 6)
        '
        'mnuOpenVBProjectInNotepad
        '
        Me.mnuOpenVBProjectInNotepad.Image = My.Resources.Resources.notebook
        Me.mnuOpenVBProjectInNotepad.Name = "mnuOpenVBProjectInNotepad"
        Me.mnuOpenVBProjectInNotepad.Size = New System.Drawing.Size(378, 32)
        Me.mnuOpenVBProjectInNotepad.Text = "Open VB.Net Project File in Notepad"
        '
        'mnuOpenCSharpProjectInNotepad
        '
        Me.mnuOpenCSharpProjectInNotepad.Image = My.Resources.Resources.notebook
        Me.mnuOpenCSharpProjectInNotepad.Name = "mnuOpenCSharpProjectInNotepad"
        Me.mnuOpenCSharpProjectInNotepad.Size = New System.Drawing.Size(378, 32)
        Me.mnuOpenCSharpProjectInNotepad.Text = "Open C# Project File in Notepad"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(375, 6)
        '
        'mnuExplorerHere1
        '
        Me.mnuExplorerHere1.Image = My.Resources.Resources.folder
        Me.mnuExplorerHere1.Name = "mnuExplorerHere1"
        Me.mnuExplorerHere1.Size = New System.Drawing.Size(378, 32)
        Me.mnuExplorerHere1.Text = "Explorer Here"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(375, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu2003, Me.mnu2005, Me.mnu2008, Me.mnu2010, Me.mnu2012, Me.mnu2013, Me.mnu2015, Me.mnu2017, Me.mnu2019})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(378, 32)
        Me.ToolStripMenuItem2.Text = "Set VS Version for Selected Projects"
        '
        'mnu2003
        '
        Me.mnu2003.Name = "mnu2003"
        Me.mnu2003.Size = New System.Drawing.Size(154, 34)
        Me.mnu2003.Text = "2003"
        '
        'mnu2005
        '
        Me.mnu2005.Name = "mnu2005"
        Me.mnu2005.Size = New System.Drawing.Size(154, 34)
        Me.mnu2005.Text = "2005"
        '
        'mnu2008
        '
        Me.mnu2008.Name = "mnu2008"
        Me.mnu2008.Size = New System.Drawing.Size(154, 34)
        Me.mnu2008.Text = "2008"
        '
        'mnu2010
        '
        Me.mnu2010.Name = "mnu2010"
        Me.mnu2010.Size = New System.Drawing.Size(154, 34)
        Me.mnu2010.Text = "2010"
        '
        'mnu2012
        '
        Me.mnu2012.Name = "mnu2012"
        Me.mnu2012.Size = New System.Drawing.Size(154, 34)
        Me.mnu2012.Text = "2012"
        '
        'mnu2013
        '
        Me.mnu2013.Name = "mnu2013"
        Me.mnu2013.Size = New System.Drawing.Size(154, 34)
        Me.mnu2013.Text = "2013"
        '
        'mnu2015
        '
        Me.mnu2015.Name = "mnu2015"
        Me.mnu2015.Size = New System.Drawing.Size(154, 34)
        Me.mnu2015.Text = "2015"
        '
        'mnu2017
        '
        Me.mnu2017.Name = "mnu2017"
        Me.mnu2017.Size = New System.Drawing.Size(154, 34)
        Me.mnu2017.Text = "2017"
        '
        'mnu2019
        '
        Me.mnu2019.Name = "mnu2019"
        Me.mnu2019.Size = New System.Drawing.Size(154, 34)
        Me.mnu2019.Text = "2019"
        '
        'mnuCompileVBProjects
        '
        Me.mnuCompileVBProjects.Name = "mnuCompileVBProjects"
        Me.mnuCompileVBProjects.Size = New System.Drawing.Size(378, 32)
        Me.mnuCompileVBProjects.Text = "Compile Selected VB.Net Projects"
        '
        'mnuCompileCSharpProjects
        '
        Me.mnuCompileCSharpProjects.Name = "mnuCompileCSharpProjects"
        Me.mnuCompileCSharpProjects.Size = New System.Drawing.Size(378, 32)
        Me.mnuCompileCSharpProjects.Text = "Compile Selected C# Projects"
        '
        'RemoveSelectedProjectsToolStripMenuItem1
        '
        Me.RemoveSelectedProjectsToolStripMenuItem1.Image = My.Resources.Resources.delete2
        Me.RemoveSelectedProjectsToolStripMenuItem1.Name = "RemoveSelectedProjectsToolStripMenuItem1"
        Me.RemoveSelectedProjectsToolStripMenuItem1.ShortcutKeyDisplayString = ""
        Me.RemoveSelectedProjectsToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.RemoveSelectedProjectsToolStripMenuItem1.Size = New System.Drawing.Size(378, 32)
        Me.RemoveSelectedProjectsToolStripMenuItem1.Text = "Remove Selected Projects"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(375, 6)
        '
        'ConvertSelectedProjectsToolStripMenuItem1
        '
        Me.ConvertSelectedProjectsToolStripMenuItem1.Image = My.Resources.Resources.wrench
        Me.ConvertSelectedProjectsToolStripMenuItem1.Name = "ConvertSelectedProjectsToolStripMenuItem1"
        Me.ConvertSelectedProjectsToolStripMenuItem1.Size = New System.Drawing.Size(378, 32)
        Me.ConvertSelectedProjectsToolStripMenuItem1.Text = "Convert Selected Projects"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(375, 6)
        '
        'AddCommentToolStripMenuItem1
        '
        Me.AddCommentToolStripMenuItem1.Name = "AddCommentToolStripMenuItem1"
        Me.AddCommentToolStripMenuItem1.Size = New System.Drawing.Size(378, 32)
        Me.AddCommentToolStripMenuItem1.Text = "Add Comment..."
        '
        'ofdSolution
        '
        Me.ofdSolution.DefaultExt = "sln"
        Me.ofdSolution.Filter = "Solution Files|*.sln"
        '
        'ofdProject
        '
        Me.ofdProject.DefaultExt = "vbproj"
        Me.ofdProject.Filter = "VB.Net Project Files|*.vbproj"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "txt"
        Me.SaveFileDialog1.Filter = "Project List Files|*.txt"
        Me.SaveFileDialog1.Title = "Export Project List"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "txt"
        Me.OpenFileDialog1.Filter = "Project List Files|*.txt"
        Me.OpenFileDialog1.Title = "Import Project List"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddProjectToList, Me.btnConvertAllProjects, Me.btnConvertSelectedProjects, Me.btnConvertErrors, Me.btnProjectDetails, Me.btnOpenVBProject, Me.btnOpenCSharpProject, Me.btnGroupStats, Me.btnConvertMultipleComputers})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 33)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1629, 58)
        Me.ToolStrip1.TabIndex = 94
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnAddProjectToList
        '
        Me.btnAddProjectToList.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddProjectToList, Me.mnuAddProjects, Me.mnuAddProjectsInFolderAndSubfolders, Me.mnuAddProjectsInASolution})
        Me.btnAddProjectToList.Image = CType(resources.GetObject("btnAddProjectToList.Image"), System.Drawing.Image)
        Me.btnAddProjectToList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddProjectToList.Name = "btnAddProjectToList"
        Me.btnAddProjectToList.Size = New System.Drawing.Size(176, 53)
        Me.btnAddProjectToList.Text = "Add Project to List"
        Me.btnAddProjectToList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'mnuAddProjectToList
        '
        Me.mnuAddProjectToList.Image = CType(resources.GetObject("mnuAddProjectToList.Image"), System.Drawing.Image)
        Me.mnuAddProjectToList.Name = "mnuAddProjectToList"
        Me.mnuAddProjectToList.Size = New System.Drawing.Size(452, 34)
        Me.mnuAddProjectToList.Text = "Add Project"
        '
        'mnuAddProjects
        '
        Me.mnuAddProjects.Image = CType(resources.GetObject("mnuAddProjects.Image"), System.Drawing.Image)
        Me.mnuAddProjects.Name = "mnuAddProjects"
        Me.mnuAddProjects.Size = New System.Drawing.Size(452, 34)
        Me.mnuAddProjects.Text = "Add Projects in a Folder"
        '
        'mnuAddProjectsInFolderAndSubfolders
        '
        Me.mnuAddProjectsInFolderAndSubfolders.Image = CType(resources.GetObject("mnuAddProjectsInFolderAndSubfolders.Image"), System.Drawing.Image)
        Me.mnuAddProjectsInFolderAndSubfolders.Name = "mnuAddProjectsInFolderAndSubfolders"
        Me.mnuAddProjectsInFolderAndSubfolders.Size = New System.Drawing.Size(452, 34)
        Me.mnuAddProjectsInFolderAndSubfolders.Text = "Add Projects in a Folder and its Subfolders"
        '
        'mnuAddProjectsInASolution
        '
        Me.mnuAddProjectsInASolution.Image = CType(resources.GetObject("mnuAddProjectsInASolution.Image"), System.Drawing.Image)
        Me.mnuAddProjectsInASolution.Name = "mnuAddProjectsInASolution"
        Me.mnuAddProjectsInASolution.Size = New System.Drawing.Size(452, 34)
        Me.mnuAddProjectsInASolution.Text = "Add Projects in a Solution"
        '
        'btnConvertAllProjects
        '
        Me.btnConvertAllProjects.Image = CType(resources.GetObject("btnConvertAllProjects.Image"), System.Drawing.Image)
        Me.btnConvertAllProjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConvertAllProjects.Name = "btnConvertAllProjects"
        Me.btnConvertAllProjects.Size = New System.Drawing.Size(170, 53)
        Me.btnConvertAllProjects.Text = "Convert All Projects"
        Me.btnConvertAllProjects.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnConvertSelectedProjects
        '
        Me.btnConvertSelectedProjects.Image = CType(resources.GetObject("btnConvertSelectedProjects.Image"), System.Drawing.Image)
        Me.btnConvertSelectedProjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConvertSelectedProjects.Name = "btnConvertSelectedProjects"
        Me.btnConvertSelectedProjects.Size = New System.Drawing.Size(216, 53)
        Me.btnConvertSelectedProjects.Text = "Convert Selected Projects"
        Me.btnConvertSelectedProjects.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnConvertErrors
        '
        Me.btnConvertErrors.Image = My.Resources.Resources.wrench
        Me.btnConvertErrors.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConvertErrors.Name = "btnConvertErrors"
        Me.btnConvertErrors.Size = New System.Drawing.Size(216, 53)
        Me.btnConvertErrors.Text = "Convert Projects w/Errors"
        Me.btnConvertErrors.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnConvertErrors.Visible = False
        '
        'btnProjectDetails
        '
        Me.btnProjectDetails.Image = CType(resources.GetObject("btnProjectDetails.Image"), System.Drawing.Image)
        Me.btnProjectDetails.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProjectDetails.Name = "btnProjectDetails"
        Me.btnProjectDetails.Size = New System.Drawing.Size(128, 53)
        Me.btnProjectDetails.Text = "Project Details"
        Me.btnProjectDetails.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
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
        'btnGroupStats
        '
        Me.btnGroupStats.Image = CType(resources.GetObject("btnGroupStats.Image"), System.Drawing.Image)
        Me.btnGroupStats.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGroupStats.Name = "btnGroupStats"
        Me.btnGroupStats.Size = New System.Drawing.Size(109, 53)
        Me.btnGroupStats.Text = "Group Stats"
        Me.btnGroupStats.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnConvertMultipleComputers
        '
        Me.btnConvertMultipleComputers.Image = CType(resources.GetObject("btnConvertMultipleComputers.Image"), System.Drawing.Image)
        Me.btnConvertMultipleComputers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConvertMultipleComputers.Name = "btnConvertMultipleComputers"
        Me.btnConvertMultipleComputers.Size = New System.Drawing.Size(260, 53)
        Me.btnConvertMultipleComputers.Text = "Convert w/Multiple Computers"
        Me.btnConvertMultipleComputers.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'MenuStrip1
        '
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ProjectToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.ViewToolStripMenuItem, Me.UtilityToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1629, 33)
        Me.MenuStrip1.TabIndex = 95
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectListToolStripMenuItem, Me.OpenProjectListToolStripMenuItem, Me.SaveProjectListAsToolStripMenuItem, Me.RenameProjectListToolStripMenuItem, Me.DeleteThisProjectListToolStripMenuItem, Me.ToolStripSeparator1, Me.ImportProjectListFromFileToolStripMenuItem, Me.ExportProjectListToFileToolStripMenuItem, Me.ToolStripSeparator2, Me.AddProjectToolStripMenuItem, Me.AddProjectsInFolderToolStripMenuItem, Me.AddProjectsInFolderAndItsSubfoldersToolStripMenuItem, Me.AddProjectsInSolutionToolStripMenuItem, Me.sepFileUtility, Me.mnuAddAllProjectsInDatabase, Me.mnuAddExistingProjectsContainingCompilerErrors, Me.ToolStripSeparator3, Me.ConvertAllProjectsToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(54, 29)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewProjectListToolStripMenuItem
        '
        Me.NewProjectListToolStripMenuItem.Image = CType(resources.GetObject("NewProjectListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewProjectListToolStripMenuItem.Name = "NewProjectListToolStripMenuItem"
        Me.NewProjectListToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.NewProjectListToolStripMenuItem.Text = "New Project List"
        '
        'OpenProjectListToolStripMenuItem
        '
        Me.OpenProjectListToolStripMenuItem.Image = CType(resources.GetObject("OpenProjectListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenProjectListToolStripMenuItem.Name = "OpenProjectListToolStripMenuItem"
        Me.OpenProjectListToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.OpenProjectListToolStripMenuItem.Text = "Open Project List"
        '
        'SaveProjectListAsToolStripMenuItem
        '
        Me.SaveProjectListAsToolStripMenuItem.Image = CType(resources.GetObject("SaveProjectListAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveProjectListAsToolStripMenuItem.Name = "SaveProjectListAsToolStripMenuItem"
        Me.SaveProjectListAsToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.SaveProjectListAsToolStripMenuItem.Text = "Save Project List As"
        '
        'RenameProjectListToolStripMenuItem
        '
        Me.RenameProjectListToolStripMenuItem.Image = CType(resources.GetObject("RenameProjectListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RenameProjectListToolStripMenuItem.Name = "RenameProjectListToolStripMenuItem"
        Me.RenameProjectListToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.RenameProjectListToolStripMenuItem.Text = "Rename Project List"
        '
        'DeleteThisProjectListToolStripMenuItem
        '
        Me.DeleteThisProjectListToolStripMenuItem.Image = CType(resources.GetObject("DeleteThisProjectListToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteThisProjectListToolStripMenuItem.Name = "DeleteThisProjectListToolStripMenuItem"
        Me.DeleteThisProjectListToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.DeleteThisProjectListToolStripMenuItem.Text = "Delete Project List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(496, 6)
        '
        'ImportProjectListFromFileToolStripMenuItem
        '
        Me.ImportProjectListFromFileToolStripMenuItem.Image = CType(resources.GetObject("ImportProjectListFromFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportProjectListFromFileToolStripMenuItem.Name = "ImportProjectListFromFileToolStripMenuItem"
        Me.ImportProjectListFromFileToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.ImportProjectListFromFileToolStripMenuItem.Text = "Import Project List from File"
        '
        'ExportProjectListToFileToolStripMenuItem
        '
        Me.ExportProjectListToFileToolStripMenuItem.Image = CType(resources.GetObject("ExportProjectListToFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportProjectListToFileToolStripMenuItem.Name = "ExportProjectListToFileToolStripMenuItem"
        Me.ExportProjectListToFileToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.ExportProjectListToFileToolStripMenuItem.Text = "Export Project List to File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(496, 6)
        '
        'AddProjectToolStripMenuItem
        '
        Me.AddProjectToolStripMenuItem.Image = CType(resources.GetObject("AddProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddProjectToolStripMenuItem.Name = "AddProjectToolStripMenuItem"
        Me.AddProjectToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.AddProjectToolStripMenuItem.Text = "Add Project"
        '
        'AddProjectsInFolderToolStripMenuItem
        '
        Me.AddProjectsInFolderToolStripMenuItem.Image = CType(resources.GetObject("AddProjectsInFolderToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddProjectsInFolderToolStripMenuItem.Name = "AddProjectsInFolderToolStripMenuItem"
        Me.AddProjectsInFolderToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.AddProjectsInFolderToolStripMenuItem.Text = "Add Projects in Folder"
        '
        'AddProjectsInFolderAndItsSubfoldersToolStripMenuItem
        '
        Me.AddProjectsInFolderAndItsSubfoldersToolStripMenuItem.Image = CType(resources.GetObject("AddProjectsInFolderAndItsSubfoldersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddProjectsInFolderAndItsSubfoldersToolStripMenuItem.Name = "AddProjectsInFolderAndItsSubfoldersToolStripMenuItem"
        Me.AddProjectsInFolderAndItsSubfoldersToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.AddProjectsInFolderAndItsSubfoldersToolStripMenuItem.Text = "Add Projects in Folder and its Subfolders"
        '
        'AddProjectsInSolutionToolStripMenuItem
        '
        Me.AddProjectsInSolutionToolStripMenuItem.Image = CType(resources.GetObject("AddProjectsInSolutionToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AddProjectsInSolutionToolStripMenuItem.Name = "AddProjectsInSolutionToolStripMenuItem"
        Me.AddProjectsInSolutionToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.AddProjectsInSolutionToolStripMenuItem.Text = "Add Projects in Solution"
        '
        'sepFileUtility
        '
        Me.sepFileUtility.Name = "sepFileUtility"
        Me.sepFileUtility.Size = New System.Drawing.Size(496, 6)
        Me.sepFileUtility.Visible = False
        '
        'mnuAddAllProjectsInDatabase
        '
        Me.mnuAddAllProjectsInDatabase.Name = "mnuAddAllProjectsInDatabase"
        Me.mnuAddAllProjectsInDatabase.Size = New System.Drawing.Size(499, 34)
        Me.mnuAddAllProjectsInDatabase.Text = "Add All Projects in Database"
        Me.mnuAddAllProjectsInDatabase.Visible = False
        '
        'mnuAddExistingProjectsContainingCompilerErrors
        '
        Me.mnuAddExistingProjectsContainingCompilerErrors.Name = "mnuAddExistingProjectsContainingCompilerErrors"
        Me.mnuAddExistingProjectsContainingCompilerErrors.Size = New System.Drawing.Size(499, 34)
        Me.mnuAddExistingProjectsContainingCompilerErrors.Text = "Add Existing Projects Containing Compiler Errors"
        Me.mnuAddExistingProjectsContainingCompilerErrors.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(496, 6)
        '
        'ConvertAllProjectsToolStripMenuItem
        '
        Me.ConvertAllProjectsToolStripMenuItem.Image = CType(resources.GetObject("ConvertAllProjectsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConvertAllProjectsToolStripMenuItem.Name = "ConvertAllProjectsToolStripMenuItem"
        Me.ConvertAllProjectsToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.ConvertAllProjectsToolStripMenuItem.Text = "Convert All Projects"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(496, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(499, 34)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'ProjectToolStripMenuItem
        '
        Me.ProjectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjectDetailsToolStripMenuItem, Me.ToolStripSeparator5, Me.OpenOriginalVBNetProjectToolStripMenuItem, Me.OpenConvertedCProjectToolStripMenuItem, Me.ToolStripSeparator6, Me.mnuOpenVBProjectFileInNotepad, Me.mnuOpenCSharpProjectFileInNotepad, Me.ToolStripSeparator16, Me.mnuExplorerHere, Me.ToolStripSeparator14, Me.ToolStripMenuItem1, Me.RemoveSelectedProjectsToolStripMenuItem, Me.ConvertSelectedProjectsToolStripMenuItem, Me.ToolStripSeparator20, Me.AddCommentToolStripMenuItem})
        Me.ProjectToolStripMenuItem.Name = "ProjectToolStripMenuItem"
        Me.ProjectToolStripMenuItem.Size = New System.Drawing.Size(82, 29)
        Me.ProjectToolStripMenuItem.Text = "Project"
        '
        'ProjectDetailsToolStripMenuItem
        '
        Me.ProjectDetailsToolStripMenuItem.Image = My.Resources.Resources.selection_view
        Me.ProjectDetailsToolStripMenuItem.Name = "ProjectDetailsToolStripMenuItem"
        Me.ProjectDetailsToolStripMenuItem.Size = New System.Drawing.Size(400, 34)
        Me.ProjectDetailsToolStripMenuItem.Text = "Project Details"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(397, 6)
        '
        'OpenOriginalVBNetProjectToolStripMenuItem
        '
        Me.OpenOriginalVBNetProjectToolStripMenuItem.Image = My.Resources.Resources.text_code
        Me.OpenOriginalVBNetProjectToolStripMenuItem.Name = "OpenOriginalVBNetProjectToolStripMenuItem"
        Me.OpenOriginalVBNetProjectToolStripMenuItem.Size = New System.Drawing.Size(400, 34)
        Me.OpenOriginalVBNetProjectToolStripMenuItem.Text = "Open VB.Net Project"
        '
        'OpenConvertedCProjectToolStripMenuItem
        '
        Me.OpenConvertedCProjectToolStripMenuItem.Image = My.Resources.Resources.text_code
        Me.OpenConvertedCProjectToolStripMenuItem.Name = "OpenConvertedCProjectToolStripMenuItem"
        Me.OpenConvertedCProjectToolStripMenuItem.Size = New System.Drawing.Size(400, 34)
        Me.OpenConvertedCProjectToolStripMenuItem.Text = "Open C# Project"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(397, 6)
        '
        'mnuOpenVBProjectFileInNotepad
        '
        Me.mnuOpenVBProjectFileInNotepad.Image = My.Resources.Resources.notebook
        Me.mnuOpenVBProjectFileInNotepad.Name = "mnuOpenVBProjectFileInNotepad"
        Me.mnuOpenVBProjectFileInNotepad.Size = New System.Drawing.Size(400, 34)
        Me.mnuOpenVBProjectFileInNotepad.Text = "Open VB.Net Project File in Notepad"
        '
        'mnuOpenCSharpProjectFileInNotepad
        '
        Me.mnuOpenCSharpProjectFileInNotepad.Image = My.Resources.Resources.notebook
        Me.mnuOpenCSharpProjectFileInNotepad.Name = "mnuOpenCSharpProjectFileInNotepad"
        Me.mnuOpenCSharpProjectFileInNotepad.Size = New System.Drawing.Size(400, 34)
        Me.mnuOpenCSharpProjectFileInNotepad.Text = "Open C# Project File in Notepad"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(397, 6)
        '
        'mnuExplorerHere
        '
        Me.mnuExplorerHere.Image = My.Resources.Resources.folder
        Me.mnuExplorerHere.Name = "mnuExplorerHere"
        Me.mnuExplorerHere.Size = New System.Drawing.Size(400, 34)
        Me.mnuExplorerHere.Text = "Explorer Here"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(397, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSet2003, Me.mnuSet2005, Me.mnuSet2008, Me.mnuSet2010, Me.mnuSet2012, Me.mnuSet2013, Me.mnuSet2015, Me.mnuSet2017, Me.mnuSet2019})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(400, 34)
        Me.ToolStripMenuItem1.Text = "Set VB Version for Selected Projects"
        '
        'mnuSet2003
        '
        Me.mnuSet2003.Name = "mnuSet2003"
        Me.mnuSet2003.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2003.Text = "2003"
        '
        'mnuSet2005
        '
        Me.mnuSet2005.Name = "mnuSet2005"
        Me.mnuSet2005.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2005.Text = "2005"
        '
        'mnuSet2008
        '
        Me.mnuSet2008.Name = "mnuSet2008"
        Me.mnuSet2008.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2008.Text = "2008"
        '
        'mnuSet2010
        '
        Me.mnuSet2010.Name = "mnuSet2010"
        Me.mnuSet2010.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2010.Text = "2010"
        '
        'mnuSet2012
        '
        Me.mnuSet2012.Name = "mnuSet2012"
        Me.mnuSet2012.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2012.Text = "2012"
        '
        'mnuSet2013
        '
        Me.mnuSet2013.Name = "mnuSet2013"
        Me.mnuSet2013.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2013.Text = "2013"
        '
        'mnuSet2015
        '
        Me.mnuSet2015.Name = "mnuSet2015"
        Me.mnuSet2015.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2015.Text = "2015"
        '
        'mnuSet2017
        '
        Me.mnuSet2017.Name = "mnuSet2017"
        Me.mnuSet2017.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2017.Text = "2017"
        '
        'mnuSet2019
        '
        Me.mnuSet2019.Name = "mnuSet2019"
        Me.mnuSet2019.Size = New System.Drawing.Size(154, 34)
        Me.mnuSet2019.Text = "2019"
        '
        'RemoveSelectedProjectsToolStripMenuItem
        '
        Me.RemoveSelectedProjectsToolStripMenuItem.Image = CType(resources.GetObject("RemoveSelectedProjectsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveSelectedProjectsToolStripMenuItem.Name = "RemoveSelectedProjectsToolStripMenuItem"
        Me.RemoveSelectedProjectsToolStripMenuItem.Size = New System.Drawing.Size(400, 34)
        Me.RemoveSelectedProjectsToolStripMenuItem.Text = "Remove Selected Projects from List"
        '
        'ConvertSelectedProjectsToolStripMenuItem
        '
        Me.ConvertSelectedProjectsToolStripMenuItem.Image = CType(resources.GetObject("ConvertSelectedProjectsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConvertSelectedProjectsToolStripMenuItem.Name = "ConvertSelectedProjectsToolStripMenuItem"
        Me.ConvertSelectedProjectsToolStripMenuItem.Size = New System.Drawing.Size(400, 34)
        Me.ConvertSelectedProjectsToolStripMenuItem.Text = "Convert Selected Projects"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(397, 6)
        '
        'AddCommentToolStripMenuItem
        '
        Me.AddCommentToolStripMenuItem.Name = "AddCommentToolStripMenuItem"
        Me.AddCommentToolStripMenuItem.Size = New System.Drawing.Size(400, 34)
        Me.AddCommentToolStripMenuItem.Text = "Add Comment..."
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConversionOptionsToolStripMenuItem1})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(92, 29)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'ConversionOptionsToolStripMenuItem1
        '
        Me.ConversionOptionsToolStripMenuItem1.Image = My.Resources.Resources.gear
        Me.ConversionOptionsToolStripMenuItem1.Name = "ConversionOptionsToolStripMenuItem1"
        Me.ConversionOptionsToolStripMenuItem1.Size = New System.Drawing.Size(272, 34)
        Me.ConversionOptionsToolStripMenuItem1.Text = "Conversion Options"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProjectsByProjectStatusToolStripMenuItem, Me.ProjectsByProjectNameToolStripMenuItem, Me.ProjectsByLinesOfCodeToolStripMenuItem, Me.ProjectsByNumberOfPotentialProblemsToolStripMenuItem, Me.ProjectsBuNumberOfConversionNotesToolStripMenuItem, Me.mnuProjectsByCompilerErrors, Me.ProjectsByConversionTimeToolStripMenuItem, Me.ToolStripSeparator8, Me.mnuAllIssuesByProject, Me.mnuAllIssuesBySeverity, Me.ToolStripSeparator15, Me.PotentialProblemsByProjectToolStripMenuItem, Me.PotentialProblemsBySeverityToolStripMenuItem, Me.PotentialProblemsByTypeToolStripMenuItem, Me.ToolStripSeparator9, Me.ConversionNotesInListByProjectToolStripMenuItem, Me.ConversionNotesInListBySeverityToolStripMenuItem, Me.ConversionNotesInListByTypeToolStripMenuItem, Me.ToolStripSeparator10, Me.CCompilerErrorsByProjectToolStripMenuItem, Me.CCompilerErrorsByErrorCodeToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(89, 29)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'ProjectsByProjectStatusToolStripMenuItem
        '
        Me.ProjectsByProjectStatusToolStripMenuItem.Image = CType(resources.GetObject("ProjectsByProjectStatusToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProjectsByProjectStatusToolStripMenuItem.Name = "ProjectsByProjectStatusToolStripMenuItem"
        Me.ProjectsByProjectStatusToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ProjectsByProjectStatusToolStripMenuItem.Text = "Projects by Project Status"
        '
        'ProjectsByProjectNameToolStripMenuItem
        '
        Me.ProjectsByProjectNameToolStripMenuItem.Image = My.Resources.Resources.document
        Me.ProjectsByProjectNameToolStripMenuItem.Name = "ProjectsByProjectNameToolStripMenuItem"
        Me.ProjectsByProjectNameToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ProjectsByProjectNameToolStripMenuItem.Text = "Projects by Project Name"
        '
        'ProjectsByLinesOfCodeToolStripMenuItem
        '
        Me.ProjectsByLinesOfCodeToolStripMenuItem.Image = My.Resources.Resources.document
        Me.ProjectsByLinesOfCodeToolStripMenuItem.Name = "ProjectsByLinesOfCodeToolStripMenuItem"
        Me.ProjectsByLinesOfCodeToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ProjectsByLinesOfCodeToolStripMenuItem.Text = "Projects by Lines of Code"
        '
        'ProjectsByNumberOfPotentialProblemsToolStripMenuItem
        '
        Me.ProjectsByNumberOfPotentialProblemsToolStripMenuItem.Image = CType(resources.GetObject("ProjectsByNumberOfPotentialProblemsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProjectsByNumberOfPotentialProblemsToolStripMenuItem.Name = "ProjectsByNumberOfPotentialProblemsToolStripMenuItem"
        Me.ProjectsByNumberOfPotentialProblemsToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ProjectsByNumberOfPotentialProblemsToolStripMenuItem.Text = "Projects by Number of Potential Problems"
        '
        'ProjectsBuNumberOfConversionNotesToolStripMenuItem
        '
        Me.ProjectsBuNumberOfConversionNotesToolStripMenuItem.Image = CType(resources.GetObject("ProjectsBuNumberOfConversionNotesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProjectsBuNumberOfConversionNotesToolStripMenuItem.Name = "ProjectsBuNumberOfConversionNotesToolStripMenuItem"
        Me.ProjectsBuNumberOfConversionNotesToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ProjectsBuNumberOfConversionNotesToolStripMenuItem.Text = "Projects by Number of Conversion Notes"
        '
        'mnuProjectsByCompilerErrors
        '
        Me.mnuProjectsByCompilerErrors.Image = My.Resources.Resources.document
        Me.mnuProjectsByCompilerErrors.Name = "mnuProjectsByCompilerErrors"
        Me.mnuProjectsByCompilerErrors.Size = New System.Drawing.Size(448, 34)
        Me.mnuProjectsByCompilerErrors.Text = "Projects by Number of C# Compiler Errors"
        '
        'ProjectsByConversionTimeToolStripMenuItem
        '
        Me.ProjectsByConversionTimeToolStripMenuItem.Image = CType(resources.GetObject("ProjectsByConversionTimeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProjectsByConversionTimeToolStripMenuItem.Name = "ProjectsByConversionTimeToolStripMenuItem"
        Me.ProjectsByConversionTimeToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ProjectsByConversionTimeToolStripMenuItem.Text = "Projects by Conversion Time"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(445, 6)
        '
        'mnuAllIssuesByProject
        '
        Me.mnuAllIssuesByProject.Image = CType(resources.GetObject("mnuAllIssuesByProject.Image"), System.Drawing.Image)
        Me.mnuAllIssuesByProject.Name = "mnuAllIssuesByProject"
        Me.mnuAllIssuesByProject.Size = New System.Drawing.Size(448, 34)
        Me.mnuAllIssuesByProject.Text = "All Issues by Project"
        '
        'mnuAllIssuesBySeverity
        '
        Me.mnuAllIssuesBySeverity.Image = CType(resources.GetObject("mnuAllIssuesBySeverity.Image"), System.Drawing.Image)
        Me.mnuAllIssuesBySeverity.Name = "mnuAllIssuesBySeverity"
        Me.mnuAllIssuesBySeverity.Size = New System.Drawing.Size(448, 34)
        Me.mnuAllIssuesBySeverity.Text = "All Issues by Severity"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(445, 6)
        '
        'PotentialProblemsByProjectToolStripMenuItem
        '
        Me.PotentialProblemsByProjectToolStripMenuItem.Image = CType(resources.GetObject("PotentialProblemsByProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PotentialProblemsByProjectToolStripMenuItem.Name = "PotentialProblemsByProjectToolStripMenuItem"
        Me.PotentialProblemsByProjectToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.PotentialProblemsByProjectToolStripMenuItem.Text = "Potential Problems by Project"
        '
        'PotentialProblemsBySeverityToolStripMenuItem
        '
        Me.PotentialProblemsBySeverityToolStripMenuItem.Image = CType(resources.GetObject("PotentialProblemsBySeverityToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PotentialProblemsBySeverityToolStripMenuItem.Name = "PotentialProblemsBySeverityToolStripMenuItem"
        Me.PotentialProblemsBySeverityToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.PotentialProblemsBySeverityToolStripMenuItem.Text = "Potential Problems by Severity"
        '
        'PotentialProblemsByTypeToolStripMenuItem
        '
        Me.PotentialProblemsByTypeToolStripMenuItem.Image = CType(resources.GetObject("PotentialProblemsByTypeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PotentialProblemsByTypeToolStripMenuItem.Name = "PotentialProblemsByTypeToolStripMenuItem"
        Me.PotentialProblemsByTypeToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.PotentialProblemsByTypeToolStripMenuItem.Text = "Potential Problems by Type"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(445, 6)
        '
        'ConversionNotesInListByProjectToolStripMenuItem
        '
        Me.ConversionNotesInListByProjectToolStripMenuItem.Image = CType(resources.GetObject("ConversionNotesInListByProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConversionNotesInListByProjectToolStripMenuItem.Name = "ConversionNotesInListByProjectToolStripMenuItem"
        Me.ConversionNotesInListByProjectToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ConversionNotesInListByProjectToolStripMenuItem.Text = "Conversion Notes by Project"
        '
        'ConversionNotesInListBySeverityToolStripMenuItem
        '
        Me.ConversionNotesInListBySeverityToolStripMenuItem.Image = CType(resources.GetObject("ConversionNotesInListBySeverityToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConversionNotesInListBySeverityToolStripMenuItem.Name = "ConversionNotesInListBySeverityToolStripMenuItem"
        Me.ConversionNotesInListBySeverityToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ConversionNotesInListBySeverityToolStripMenuItem.Text = "Conversion Notes by Severity"
        '
        'ConversionNotesInListByTypeToolStripMenuItem
        '
        Me.ConversionNotesInListByTypeToolStripMenuItem.Image = CType(resources.GetObject("ConversionNotesInListByTypeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ConversionNotesInListByTypeToolStripMenuItem.Name = "ConversionNotesInListByTypeToolStripMenuItem"
        Me.ConversionNotesInListByTypeToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.ConversionNotesInListByTypeToolStripMenuItem.Text = "Conversion Notes by Type"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(445, 6)
        '
        'CCompilerErrorsByProjectToolStripMenuItem
        '
        Me.CCompilerErrorsByProjectToolStripMenuItem.Image = CType(resources.GetObject("CCompilerErrorsByProjectToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CCompilerErrorsByProjectToolStripMenuItem.Name = "CCompilerErrorsByProjectToolStripMenuItem"
        Me.CCompilerErrorsByProjectToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.CCompilerErrorsByProjectToolStripMenuItem.Text = "C# Compiler Errors by Project"
        '
        'CCompilerErrorsByErrorCodeToolStripMenuItem
        '
        Me.CCompilerErrorsByErrorCodeToolStripMenuItem.Image = CType(resources.GetObject("CCompilerErrorsByErrorCodeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CCompilerErrorsByErrorCodeToolStripMenuItem.Name = "CCompilerErrorsByErrorCodeToolStripMenuItem"
        Me.CCompilerErrorsByErrorCodeToolStripMenuItem.Size = New System.Drawing.Size(448, 34)
        Me.CCompilerErrorsByErrorCodeToolStripMenuItem.Text = "C# Compiler Errors by Error Code"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindReplaceInProjectPathToolStripMenuItem, Me.DetermineVBVersionToolStripMenuItem, Me.RemoveProjectsContainingStringToolStripMenuItem, Me.FindProjectPathsInListWhichDontExistToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(69, 29)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'FindReplaceInProjectPathToolStripMenuItem
        '
        Me.FindReplaceInProjectPathToolStripMenuItem.Image = CType(resources.GetObject("FindReplaceInProjectPathToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FindReplaceInProjectPathToolStripMenuItem.Name = "FindReplaceInProjectPathToolStripMenuItem"
        Me.FindReplaceInProjectPathToolStripMenuItem.Size = New System.Drawing.Size(491, 34)
        Me.FindReplaceInProjectPathToolStripMenuItem.Text = "Find/Replace in Project Path Names"
        '
        'DetermineVBVersionToolStripMenuItem
        '
        Me.DetermineVBVersionToolStripMenuItem.Image = My.Resources.Resources.auction_hammer
        Me.DetermineVBVersionToolStripMenuItem.Name = "DetermineVBVersionToolStripMenuItem"
        Me.DetermineVBVersionToolStripMenuItem.Size = New System.Drawing.Size(491, 34)
        Me.DetermineVBVersionToolStripMenuItem.Text = "Determine VB Version for All Projects in List"
        '
        'RemoveProjectsContainingStringToolStripMenuItem
        '
        Me.RemoveProjectsContainingStringToolStripMenuItem.Image = My.Resources.Resources.delete2
        Me.RemoveProjectsContainingStringToolStripMenuItem.Name = "RemoveProjectsContainingStringToolStripMenuItem"
        Me.RemoveProjectsContainingStringToolStripMenuItem.Size = New System.Drawing.Size(491, 34)
        Me.RemoveProjectsContainingStringToolStripMenuItem.Text = "Remove Projects from List Which Contain String"
        '
        'FindProjectPathsInListWhichDontExistToolStripMenuItem
        '
        Me.FindProjectPathsInListWhichDontExistToolStripMenuItem.Image = My.Resources.Resources.folder_closed
        Me.FindProjectPathsInListWhichDontExistToolStripMenuItem.Name = "FindProjectPathsInListWhichDontExistToolStripMenuItem"
        Me.FindProjectPathsInListWhichDontExistToolStripMenuItem.Size = New System.Drawing.Size(491, 34)
        Me.FindProjectPathsInListWhichDontExistToolStripMenuItem.Text = "Find Project Paths in List Which Don't Exist"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilterByConversionStatusToolStripMenuItem, Me.mnuFilterByVSVersionToolStripMenuItem, Me.mnuClearAllFilters})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(65, 29)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'mnuFilterByConversionStatusToolStripMenuItem
        '
        Me.mnuFilterByConversionStatusToolStripMenuItem.Image = My.Resources.Resources.filter
        Me.mnuFilterByConversionStatusToolStripMenuItem.Name = "mnuFilterByConversionStatusToolStripMenuItem"
        Me.mnuFilterByConversionStatusToolStripMenuItem.Size = New System.Drawing.Size(336, 34)
        Me.mnuFilterByConversionStatusToolStripMenuItem.Text = "Filter by Conversion Status..."
        '
        'mnuFilterByVSVersionToolStripMenuItem
        '
        Me.mnuFilterByVSVersionToolStripMenuItem.Image = My.Resources.Resources.filter
        Me.mnuFilterByVSVersionToolStripMenuItem.Name = "mnuFilterByVSVersionToolStripMenuItem"
        Me.mnuFilterByVSVersionToolStripMenuItem.Size = New System.Drawing.Size(336, 34)
        Me.mnuFilterByVSVersionToolStripMenuItem.Text = "Filter by VS Version..."
        '
        'mnuClearAllFilters
        '
        Me.mnuClearAllFilters.Image = My.Resources.Resources.delete2
        Me.mnuClearAllFilters.Name = "mnuClearAllFilters"
        Me.mnuClearAllFilters.Size = New System.Drawing.Size(336, 34)
        Me.mnuClearAllFilters.Text = "Clear all Filters"
        '
        'UtilityToolStripMenuItem
        '
        Me.UtilityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem, Me.MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem, Me.ToolStripSeparator18, Me.CompilerErrorCodesInListToolStripMenuItem, Me.CompilerErrorTextsInListToolStripMenuItem, Me.mnuVBCompilerErrors, Me.ToolStripSeparator19, Me.mnuConvertSelectedInstantCSharp, Me.mnuConvertAllInstantCSharp, Me.mnuOpenCSharpProjectInstantCSharp, Me.ToolStripSeparator23, Me.mnuExcludeAssemblyTesting})
        Me.UtilityToolStripMenuItem.Name = "UtilityToolStripMenuItem"
        Me.UtilityToolStripMenuItem.Size = New System.Drawing.Size(73, 29)
        Me.UtilityToolStripMenuItem.Text = "Utility"
        '
        'ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem
        '
        Me.ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem.Name = "ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem"
        Me.ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem.Size = New System.Drawing.Size(476, 34)
        Me.ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem.Text = "Extract into New Project Group"
        '
        'MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem
        '
        Me.MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem.Name = "MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem"
        Me.MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem.Size = New System.Drawing.Size(476, 34)
        Me.MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem.Text = "Make Selected Projects Part of Test Suite"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(473, 6)
        '
        'CompilerErrorCodesInListToolStripMenuItem
        '
        Me.CompilerErrorCodesInListToolStripMenuItem.Name = "CompilerErrorCodesInListToolStripMenuItem"
        Me.CompilerErrorCodesInListToolStripMenuItem.Size = New System.Drawing.Size(476, 34)
        Me.CompilerErrorCodesInListToolStripMenuItem.Text = "C# Compiler Error Codes in List"
        '
        'CompilerErrorTextsInListToolStripMenuItem
        '
        Me.CompilerErrorTextsInListToolStripMenuItem.Name = "CompilerErrorTextsInListToolStripMenuItem"
        Me.CompilerErrorTextsInListToolStripMenuItem.Size = New System.Drawing.Size(476, 34)
        Me.CompilerErrorTextsInListToolStripMenuItem.Text = "C# Compiler Error Text in List"
        '
        'mnuVBCompilerErrors
        '
        Me.mnuVBCompilerErrors.Name = "mnuVBCompilerErrors"
        Me.mnuVBCompilerErrors.Size = New System.Drawing.Size(476, 34)
        Me.mnuVBCompilerErrors.Text = "VB Compiler Errors in List"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(473, 6)
        '
        'mnuConvertSelectedInstantCSharp
        '
        Me.mnuConvertSelectedInstantCSharp.Name = "mnuConvertSelectedInstantCSharp"
        Me.mnuConvertSelectedInstantCSharp.Size = New System.Drawing.Size(476, 34)
        Me.mnuConvertSelectedInstantCSharp.Text = "Convert Selected Projects With Instant C#"
        '
        'mnuConvertAllInstantCSharp
        '
        Me.mnuConvertAllInstantCSharp.Name = "mnuConvertAllInstantCSharp"
        Me.mnuConvertAllInstantCSharp.Size = New System.Drawing.Size(476, 34)
        Me.mnuConvertAllInstantCSharp.Text = "Convert All Projects With Instant C#"
        '
        'mnuOpenCSharpProjectInstantCSharp
        '
        Me.mnuOpenCSharpProjectInstantCSharp.Name = "mnuOpenCSharpProjectInstantCSharp"
        Me.mnuOpenCSharpProjectInstantCSharp.Size = New System.Drawing.Size(476, 34)
        Me.mnuOpenCSharpProjectInstantCSharp.Text = "Open Selected C# Project - Instant C# Version"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(473, 6)
        '
        'mnuExcludeAssemblyTesting
        '
        Me.mnuExcludeAssemblyTesting.CheckOnClick = True
        Me.mnuExcludeAssemblyTesting.Name = "mnuExcludeAssemblyTesting"
        Me.mnuExcludeAssemblyTesting.Size = New System.Drawing.Size(476, 34)
        Me.mnuExcludeAssemblyTesting.Text = "Exclude Assembly Testing"
        '
        'lvProjects
        '
        Me.lvProjects.AllowDrop = True
        Me.lvProjects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvProjects.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvProjects.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chStatus, Me.chFileName, Me.chVersion, Me.chLines, Me.chCsLines, Me.chProblems, Me.chNotes, Me.chCsLinesInError, Me.chPctAccurate, Me.chFullName, Me.chVBCompile, Me.chCSharpCompile, Me.chConversionTime, Me.chComments})
        Me.lvProjects.ContextMenuStrip = Me.cmLvProjects
        Me.lvProjects.EvenColor = System.Drawing.Color.GhostWhite
        Me.lvProjects.FullRowSelect = True
        Me.lvProjects.GridLines = True
        Me.lvProjects.HideSelection = False
        Me.lvProjects.Location = New System.Drawing.Point(12, 98)
        Me.lvProjects.Name = "lvProjects"
        Me.lvProjects.OddColor = System.Drawing.Color.White
        Me.lvProjects.Size = New System.Drawing.Size(1629, 655)
        Me.lvProjects.SmallImageList = Me.ilLinks
        Me.lvProjects.TabIndex = 95
        Me.lvProjects.Tag = "Tag=Id;Columns=ProjectStatus,ProjectNameWithoutDirectory,VB Lines,C# Lines,Proble" & _
    "ms,Notes,LinesInError,PctAccurate,Name"
        Me.lvProjects.UseCompatibleStateImageBehavior = False
        Me.lvProjects.View = System.Windows.Forms.View.Details
        '
        'chStatus
        '
        Me.chStatus.Text = "Conversion Status"
        Me.chStatus.Width = 155
        '
        'chFileName
        '
        Me.chFileName.Text = "VB.Net Project"
        Me.chFileName.Width = 245
        '
        'chVersion
        '
        Me.chVersion.Text = "VS Version"
        Me.chVersion.Width = 107
        '
        'chLines
        '
        Me.chLines.Text = "VB Lines "
        Me.chLines.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chLines.Width = 93
        '
        'chCsLines
        '
        Me.chCsLines.Text = "C# Lines"
        Me.chCsLines.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chCsLines.Width = 94
        '
        'chProblems
        '
        Me.chProblems.Text = "Problems"
        Me.chProblems.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chProblems.Width = 95
        '
        'chNotes
        '
        Me.chNotes.Text = "Notes"
        Me.chNotes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chNotes.Width = 87
        '
        'chCsLinesInError
        '
        Me.chCsLinesInError.Text = "C# Lines in Error"
        Me.chCsLinesInError.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chCsLinesInError.Width = 150
        '
        'chPctAccurate
        '
        Me.chPctAccurate.Text = "Pct Accurate "
        Me.chPctAccurate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chPctAccurate.Width = 115
        '
        'chFullName
        '
        Me.chFullName.Text = "Full Path Name"
        Me.chFullName.Width = 0
        '
        'chVBCompile
        '
        Me.chVBCompile.Text = "VB Compile"
        Me.chVBCompile.Width = 0
        '
        'chCSharpCompile
        '
        Me.chCSharpCompile.Text = "C# Compile"
        Me.chCSharpCompile.Width = 0
        '
        'chConversionTime
        '
        Me.chConversionTime.Text = "Conversion Time (sec)"
        Me.chConversionTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.chConversionTime.Width = 178
        '
        'chComments
        '
        Me.chComments.Text = "Comments"
        Me.chComments.Width = 127
        '
        'frmMultipleProjects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(1629, 792)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.lvProjects)
        Me.Controls.Add(Me.sbMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMultipleProjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Convert Multiple Projects"
        CType(Me.sbpNbrProjects, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpPathName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmLvProjects.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
