Partial Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    Friend WithEvents ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConversionOptionsToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents btnConvertMultipleComputers As ToolStripButton
    Friend WithEvents MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CompilerErrorCodesInListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnu2012 As ToolStripMenuItem
    Friend WithEvents CompilerErrorTextsInListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents btnConvertErrors As ToolStripButton
    Friend WithEvents mnu2013 As ToolStripMenuItem
    Friend WithEvents mnuVBCompilerErrors As ToolStripMenuItem
    Friend WithEvents chVBCompile As ColumnHeader
    Friend WithEvents chCSharpCompile As ColumnHeader
    Friend WithEvents chConversionTime As ColumnHeader
    Friend WithEvents chComments As ColumnHeader
    Friend WithEvents ToolStripSeparator21 As ToolStripSeparator
    Friend WithEvents AddCommentToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents AddCommentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuConvertSelectedInstantCSharp As ToolStripMenuItem
    Friend WithEvents mnuConvertAllInstantCSharp As ToolStripMenuItem
    Friend WithEvents mnuOpenCSharpProjectInstantCSharp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents mnuExcludeAssemblyTesting As ToolStripMenuItem
    Friend WithEvents mnu2015 As ToolStripMenuItem
    Friend WithEvents mnu2017 As ToolStripMenuItem
    Friend WithEvents mnu2019 As ToolStripMenuItem
    Friend WithEvents mnuSet2012 As ToolStripMenuItem
    Friend WithEvents mnuSet2013 As ToolStripMenuItem
    Friend WithEvents mnuSet2015 As ToolStripMenuItem
    Friend WithEvents mnuSet2017 As ToolStripMenuItem
    Friend WithEvents mnuSet2019 As ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuFilterByConversionStatusToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuFilterByVSVersionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuClearAllFilters As ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
