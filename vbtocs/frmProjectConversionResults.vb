' Holds the declarations of a designer-generated Windows Forms form: toolbar and context-menu
' controls plus fields for the project, file and editor state. Fields declared WithEvents can be
' named in Handles clauses, so their event handlers stay bound even when a new control is assigned
' to the field.
Imports ActiproSoftware.SyntaxEditor
Imports ReportListView.ReportListView
Imports vbtocs.ModCommon
Imports vbtocsdll

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProjectConversionResults
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents gives code anywhere in the assembly access to these controls. Assigning a
    ''' different control to one of these fields moves any Handles-bound handlers to that control.
    ''' </summary>
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditNoteTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditProblemTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditCompilerErrorTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompilerErrorFixesForThisLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The mark and unmark items come in pairs, one pair each for problems, notes and errors. Each
    ''' item is its own control, so each needs its own handler.
    ''' </summary>
    Friend WithEvents mnuProblemMarkWorked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProblemUnmarkWorked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNotesMarkWorked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNotesUnmarkWorked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuErrorsMarkWorked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuErrorsUnmarkWorked As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' tsVB and tsCS each carry their own save, undo and redo buttons. The two sets are separate
    ''' controls, so a change to one strip does not reach the other.
    ''' </summary>
    Friend WithEvents tsVB As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCS As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSaveCS As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndoCS As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedoCS As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowMultiLineLambdasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuVBCompilerErrors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' There is one menu item for each year-named choice.
    ''' </summary>
    Friend WithEvents mnu2003 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2005 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2008 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2010 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2012 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2013 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2015 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2017 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu2019 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetToActiveProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindCachingIssues As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This field is Public, so callers can set it directly. It stays 0 until assigned.
    ''' </summary>
    Public ProjectId As Integer
    ''' <summary>
    ''' Dim at class level makes these fields Private. These strings start as Nothing, unlike
    ''' CodeFileLoaded, which starts as "".
    ''' </summary>
    Dim FileNameWithoutDirectory As String
    Dim FileName As String
    Dim ProjectStatus As Integer
    Dim TargetProjectName As String
    Dim TargetDirectory As String
    Dim TargetFileName As String
    ''' <summary>
    ''' These fields are Public, so code outside the form can assign them.
    ''' </summary>
    Public Version As VisualStudioVersionEnum
    Public frmMultipleProjects As frmMultipleProjects
    Public InitView As InitialView
    ''' <summary>
    ''' CodeFileLoaded starts as "" and FileIdLoaded starts as 0 until they are set.
    ''' </summary>
    Dim CodeFileLoaded As String = ""
    Dim FileIdLoaded As Integer

    ''' <summary>
    ''' This field starts as False.
    ''' </summary>
    Dim InDisplayCode As Boolean

    ''' <summary>
    ''' Each editor has its own control-key flag, and both flags start as False.
    ''' </summary>
    Dim vbControlKeyDown As Boolean
    Dim csControlKeyDown As Boolean

End Class
