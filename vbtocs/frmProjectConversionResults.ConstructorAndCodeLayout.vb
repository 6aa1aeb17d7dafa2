' Sets up the conversion results form and decides how its code panes are presented. The
' constructor fixes the window size and stores the project id, Visual Studio version and initial
' view in fields that the other methods read. CheckVisualStudioVersionMenu mirrors the stored
' version in the version menu. ConfigureCodeLayout picks a pane arrangement from application
' settings unless the form opens on the problems view. The two label functions build pane captions
' from the currently loaded code file.
Imports System.IO
Imports ReportListView
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.Text
Imports vbtocs.ModCommon
Imports VB = Microsoft.VisualBasic
Imports ActiproSoftware.Text.Searching

Partial Public Class frmProjectConversionResults
    Inherits System.Windows.Forms.Form

    Private LineCrossReference As New Dictionary(Of Integer, FileLineCrossReference)
    Private HighlightedLines As New Dictionary(Of ActiproSoftware.SyntaxEditor.SyntaxEditor, List(Of ActiproSoftware.SyntaxEditor.DocumentLine))
    Private DocumentChanged As Boolean = False
    Private CSharpFileChanged As Boolean = False
    Friend Loading As Boolean = False
    Private _extensionImageIndexes As New Dictionary(Of String, Integer)
    Private vbSelecting As Boolean = False
    Private csSelecting As Boolean = False
    Private _firstActivated As Boolean = True

    ''' <summary>
    ''' The size is set after InitializeComponent so that it is not replaced by the size the
    ''' designer code assigns, giving a 970 by 760 window.
    ''' </summary>
    Public Sub New(pProjectId As Integer, Optional pVersion As ModCommon.VisualStudioVersionEnum = ModCommon.VisualStudioVersionEnum.Undetermined, Optional pInitView As InitialView = InitialView.Files)
        InitializeComponent()
        Me.Width = 970
        Me.Height = 760
        ProjectId = pProjectId
        Version = pVersion
        InitView = pInitView
    End Sub

    Private Sub CheckVisualStudioVersionMenu()
        ' Every version item is unchecked first, so at most one stays checked; for Undetermined or
        ' any other unlisted version, all of them end up unchecked.
        Dim versionMenus() As ToolStripMenuItem = {mnu2003, mnu2005, mnu2008, mnu2010, mnu2012, mnu2013, mnu2015, mnu2017, mnu2019}
        For Each menuItem As ToolStripMenuItem In versionMenus
            If menuItem.Checked Then
                menuItem.Checked = False
            End If
        Next
        Select Case Version
            Case ModCommon.VisualStudioVersionEnum.VS2003
                mnu2003.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2005
                mnu2005.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2008
                mnu2008.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2010
                mnu2010.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2012
                mnu2012.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2013
                mnu2013.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2015
                mnu2015.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2017
                mnu2017.Checked = True
            Case ModCommon.VisualStudioVersionEnum.VS2019
                mnu2019.Checked = True
        End Select
    End Sub

    Private Sub ConfigureCodeLayout()
        ' In the Problems view only the VB caption is set and no layout method runs, so the saved
        ' code layout is ignored.
        If InitView = InitialView.Problems Then
            lblVbCode.Text = VbCodeLabel()
            Exit Sub
        End If
        ' A layout value not listed here leaves the panes as they already are.
        Select Case ApplicationSettings.CodeLayout
            Case CodeLayoutType.CSharpOnly
                ShowCSharpOnly()
            Case CodeLayoutType.VBOnBottom
                ShowVBOnBottom()
            Case CodeLayoutType.VBOnLeft
                ShowVBOnLeft()
            Case CodeLayoutType.VBOnly
                ShowVBOnly()
            Case CodeLayoutType.VBOnRight
                ShowVBOnRight()
            Case CodeLayoutType.VBOnTop
                ShowVBOnTop()
        End Select
    End Sub

    Private Function VbCodeLabel() As String
        Dim codeFile As String = CodeFileLoaded
        Return "VB.Net Code - " & Path.GetFileName(codeFile)
    End Function

    Private Function CSharpCodeLabel() As String
        Dim codeFile As String = CodeFileLoaded
        ' The target path joins TargetDirectory with the name TargetCSharpFileName derives from
        ' the loaded file and FileName's directory; only its file name appears in the caption.
        Dim targetFile As String = TargetDirectory & ModCommon.TargetCSharpFileName(codeFile, Path.GetDirectoryName(FileName))
        Return "C# Code - " & Path.GetFileName(targetFile)
    End Function
End Class
