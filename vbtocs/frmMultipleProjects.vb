' Declares the fields of one part of a partial Windows Forms class: the controls it holds (image
' lists, a report list view with its column headers, a status bar, file and folder dialogs, menus,
' a tool strip and a context menu strip) and a few private values for a group id, a name, fixed
' column and image indices and two build counters. Each control field is declared WithEvents, so
' handler methods anywhere in the class can bind to its events with a Handles clause. The
' `components` container is the one the designer disposes with the form. The VB alias lets code in
' the class call Microsoft.VisualBasic functions as VB.Left, VB.Right and so on, which keeps them
' apart from the Form's own Left and Right members.
Imports VB = Microsoft.VisualBasic

Imports vbtocs.Utilities

Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ImageLists serve images to other controls by index, so reordering their images changes what
    ''' every control using an index shows.
    ''' </summary>
    Friend WithEvents ilLinks As System.Windows.Forms.ImageList
    Friend WithEvents ilMain As System.Windows.Forms.ImageList
    Friend WithEvents TaskFrame3 As VbPowerPack.TaskFrame
    Friend WithEvents TaskFrame4 As VbPowerPack.TaskFrame
    ''' <summary>
    ''' Report list view whose columns are the ColumnHeader fields below; the order of those headers
    ''' is set where the columns are added, not by the order of these declarations.
    ''' </summary>
    Friend WithEvents lvProjects As ReportListView.ReportListView
    Friend WithEvents chFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCsLines As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCsLinesInError As System.Windows.Forms.ColumnHeader
    Friend WithEvents sbMain As System.Windows.Forms.StatusBar
    ''' <summary>
    ''' Folder browser and two open-file dialogs are held as fields, so each keeps its settings,
    ''' such as the last path chosen, between uses while the form lives.
    ''' </summary>
    Friend WithEvents fbdProjects As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ofdSolution As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ofdProject As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' These MenuItem fields come from the older menu classes and sit beside the ToolStrip menus
    ''' declared below; the two kinds are separate control trees and raise their own Click events.
    ''' </summary>
    Friend WithEvents mnuAddProject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsInFolder As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProjectsInSolution As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemoveSelectedProjects As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator4 As System.Windows.Forms.MenuItem
    Friend WithEvents chStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckSelected_Projects As System.Windows.Forms.MenuItem
    Friend WithEvents sbpNbrProjects As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpPathName As System.Windows.Forms.StatusBarPanel
    Friend WithEvents chProblems As System.Windows.Forms.ColumnHeader
    Friend WithEvents chNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPctAccurate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chFullName As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' SaveFileDialog1 is the only save dialog declared; it is shared by whatever code needs a file
    ''' to write.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddProjectToList As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuAddProjectToList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddProjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddProjectsInFolderAndSubfolders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddProjectsInASolution As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConvertAllProjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnConvertSelectedProjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnProjectDetails As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpenCSharpProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpenVBProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProjectListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenProjectListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveProjectListAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameProjectListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteThisProjectListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Context menu strip for the list; its items are declared as fields with a trailing 1 so their
    ''' names stay distinct from the main menu items.
    ''' </summary>
    Friend WithEvents cmLvProjects As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ProjectDetailsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenConvertedCProjectToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenOriginalVBNetProjectToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemoveSelectedProjectsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertSelectedProjectsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenVBProjectFileInNotepad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCSharpProjectFileInNotepad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpenVBProjectInNotepad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCSharpProjectInNotepad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnGroupStats As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExplorerHere As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExplorerHere1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetermineVBVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveProjectsContainingStringToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindProjectPathsInListWhichDontExistToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSet2003 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSet2005 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSet2008 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSet2010 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2003 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2005 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2008 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2010 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompileVBProjects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddExistingProjectsContainingCompilerErrors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompileCSharpProjects As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Actipro SyntaxEditor language component for C#, declared as a field like the controls; it is
    ''' not a visible control.
    ''' </summary>
    Friend WithEvents CSharpSyntaxLanguage1 As ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage
    Friend WithEvents mnuAllIssuesByProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllIssuesBySeverity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepFileUtility As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddAllProjectsInDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

  ''' <summary>
  ''' Integer field, 0 until assigned, so code reading it must not take 0 as a real group id unless
  ''' 0 is stored on purpose.
  ''' </summary>
  Private m_ProjectGroupId As Integer
  ''' <summary>
  ''' String field, Nothing until assigned; string checks should allow for Nothing as well as an
  ''' empty value.
  ''' </summary>
  Private m_Name As String

  ''' <summary>
  ''' The three column constants fix positions 9, 10 and 11, in that order; code that reads or
  ''' writes cells by these numbers must change with them if columns are added or moved.
  ''' </summary>
  Private Const FULLNAME_COLINDEX As Integer = 9
  Private Const VBCOMPILE_COLINDEX As Integer = 10
  Private Const CSHARPCOMPILE_COLINDEX As Integer = 11
  ''' <summary>
  ''' Index into an image list; with 39 the list must hold at least 40 images, or using it raises an
  ''' out-of-range error.
  ''' </summary>
  Private Const FILTER_IMAGE_INDEX As Integer = 39
  ''' <summary>
  ''' Counters start at 0 with the form and stay at their values until code resets them, so reusing
  ''' the form without a reset carries the earlier counts forward.
  ''' </summary>
  Private m_SolutionsBuilt As Integer
  Private m_VBProjectsBuilt As Integer

End Class
