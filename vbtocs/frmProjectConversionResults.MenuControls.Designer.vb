Partial Class frmProjectConversionResults
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuRecheckProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenVBProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCSharpProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenVBProjectInNotepad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCSharpProjectInNotepad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWindowsExplorerOnProjectFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConversionOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuVbOnLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVbOnRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VBNetOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuVbOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCSharpOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IssuesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreviousIssue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNextIssue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilesInProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepProblems As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuProblemsBySeverity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProblemsByType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProblemsByFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepNotes As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotesBySeverity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotesByType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotesByFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSepErrors As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCompilerErrorsByErrorCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompilerErrorsByFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblProblemTitle As System.Windows.Forms.Label
    Friend WithEvents lblConversionNoteTitle As System.Windows.Forms.Label
    Friend WithEvents lblCompilerErrorTitle As System.Windows.Forms.Label
    Friend WithEvents UtilityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteProjectIdFromDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllLineFixesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugConversionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllIssuesBySeverityReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllIssuesByFileReport As System.Windows.Forms.ToolStripMenuItem

End Class
