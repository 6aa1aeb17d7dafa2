Partial Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportProjectListFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportProjectListToFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddProjectsInFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddProjectsInFolderAndItsSubfoldersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddProjectsInSolutionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConvertAllProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenConvertedCProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenOriginalVBNetProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveSelectedProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertSelectedProjectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindReplaceInProjectPathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectsByProjectStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectsByProjectNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectsByLinesOfCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectsByNumberOfPotentialProblemsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectsBuNumberOfConversionNotesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectsByConversionTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PotentialProblemsByProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PotentialProblemsBySeverityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PotentialProblemsByTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConversionNotesInListBySeverityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConversionNotesInListByTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConversionNotesInListByProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CCompilerErrorsByProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CCompilerErrorsByErrorCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProjectsByCompilerErrors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chVersion As ColumnHeader
End Class
