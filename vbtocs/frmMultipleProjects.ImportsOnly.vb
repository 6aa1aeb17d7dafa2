Imports vbtocs.frmMain
Imports ReportListView

Imports System.CodeDom.Compiler
Imports ActiproSoftware.Text
Imports Microsoft.VisualBasic.FileIO
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.SyntaxEditor.Addons.DotNet
Imports System.Windows.Forms
Imports vbtocsdll.WinAPI.Win32

Partial Public Class frmMultipleProjects
    Inherits Form

End Class
