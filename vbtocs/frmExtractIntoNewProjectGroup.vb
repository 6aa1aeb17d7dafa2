' Copies projects from a source project group into a named target group when they match a Like
' pattern. The pattern is tested either against each whole project file or against each line of
' the VB files that project lists. The caller sets SourceProjectGroupName and ProjectNames before
' the form loads, and Load sizes the progress bar to that count. Extract checks the inputs, walks
' ProjectNames in order, keeps its running totals as label text, and inserts each matching project
' once through InsertProjectGroupProject.
Option Explicit On

Imports System.IO

Public Class frmExtractIntoNewProjectGroup
    Public Enum ApplyCriteriaToEnum
        VB_LINES
        PROJECT_FILE_LINES
    End Enum

    Public SourceProjectGroupName As String
    ''' <summary>
    ''' Project file paths; each is both read from disk and passed to FindProject, so it must be
    ''' filled before Load runs.
    ''' </summary>
    Public ProjectNames As New List(Of String)
    ''' <summary>
    ''' Set from the combo box text on each Extract click.
    ''' </summary>
    Private ApplyCriteriaTo As ApplyCriteriaToEnum


    Private Sub frmExtractIntoNewProjectGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblSourceProjectGroup.Text = SourceProjectGroupName
        lblNbrSourceProjects.Text = ProjectNames.Count

        With ProgressBar1
            .Minimum = 0
            .Maximum = ProjectNames.Count
            .Value = 0
        End With
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnExtract_Click(sender As Object, e As EventArgs) Handles btnExtract.Click
        Try
            Dim targetProjectGroupName As String = txtTargetProjectGroup.Text.Trim()
            If targetProjectGroupName.Length = 0 Then
                MsgBox("Target project group name must be entered")
                Return
            End If

            ' Upper-cased because the text it is compared with is upper-cased too, so matching
            ' ignores case; as a Like pattern it needs wildcards to match inside text, e.g.
            ' "*CREATEOBJECT*".
            Dim extractCriteria As String = txtCriteria.Text.Trim().ToUpper()
            If extractCriteria.Length = 0 Then
                MsgBox("Extract criteria must be entered")
                Return
            End If

            ' Compared with the item captions exactly, after trimming.
            Select Case cboApplyCriteriaTo.Text.Trim()
                Case "VB lines"
                    ApplyCriteriaTo = ApplyCriteriaToEnum.VB_LINES
                Case "Project file lines"
                    ApplyCriteriaTo = ApplyCriteriaToEnum.PROJECT_FILE_LINES
                Case Else
                    MsgBox("Unknown Apply criteria to option: " & cboApplyCriteriaTo.Text, MsgBoxStyle.Critical, "Unknown Option")
                    Return
            End Select

            lblNbrSourceVbFiles.Text = "0"
            lblNbrSourceVbLines.Text = "0"
            lblNbrTargetProjects.Text = "0"
            ProgressBar1.Value = 0

            Dim nbrDone As Integer = 0

            For Each projectName In ProjectNames
                nbrDone += 1
                ToolStripStatusLabel1.Text = "Project " & nbrDone & " of " & lblNbrSourceProjects.Text & " - " & projectName

                ' Maximum equals ProjectNames.Count, so one step per project ends exactly at
                ' Maximum.
                ProgressBar1.Value += 1
                If ApplyCriteriaTo = ApplyCriteriaToEnum.PROJECT_FILE_LINES Then
                    If ReadFileToString(projectName).ToUpper Like extractCriteria Then
                        InsertProjectGroupProject(targetProjectGroupName, ModDatabaseCommon.FindProject(projectName))
                        ' Counters live only as label text and are parsed back with CInt on each
                        ' update.
                        lblNbrTargetProjects.Text = CInt(lblNbrTargetProjects.Text) + 1
                    End If
                Else
                    Dim vbProjectParser As New VBProjectFileParser(projectName)
                    vbProjectParser.Parse()
                    ' File names listed in the project are resolved relative to the project file's
                    ' folder.
                    Dim projectDirectory As String = Path.GetDirectoryName(projectName) & "\"

                    For Each vbFileName In vbProjectParser.VbFiles.Keys
                        lblNbrSourceVbFiles.Text = CInt(lblNbrSourceVbFiles.Text) + 1
                        ' Splitting on vbCr alone leaves the line feed at the start of each later
                        ' line; VBLineMatch trims it off.
                        Dim vbLines() As String = ReadFileToString(projectDirectory & vbFileName).Split(vbCr)
                        For Each line As String In vbLines
                            If VBLineMatch(line, extractCriteria) Then
                                InsertProjectGroupProject(targetProjectGroupName, ModDatabaseCommon.FindProject(projectName))
                                lblNbrTargetProjects.Text = CInt(lblNbrTargetProjects.Text) + 1
                                ' The whole file's line count is added even though scanning
                                ' stopped early; the jump then skips the project's remaining
                                ' files, so it is inserted at most once.
                                lblNbrSourceVbLines.Text = CInt(lblNbrSourceVbLines.Text) + vbLines.Length
                                GoTo NextProject
                            End If
                        Next
                        lblNbrSourceVbLines.Text = CInt(lblNbrSourceVbLines.Text) + vbLines.Length
                    Next
                End If

NextProject:
                ' Lets the form repaint and respond during the long loop.
                Application.DoEvents()
            Next
            ToolStripStatusLabel1.Text = "Done"

        Catch ex As System.Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blank and Nothing lines never match.
    ''' </summary>
    Private Function VBLineMatch(line As String, extractCriteria As String) As Boolean
        If line Is Nothing Then
            Return False
        End If
        If line.Trim.Length = 0 Then
            Return False
        End If
        ' Whitespace is collapsed before matching: "x   =" plus two tabs plus "1" becomes "x =  1"
        ' after the first two replaces, then "x = 1".
        If Replace(Replace(Replace(Replace(Replace(line.Trim, "   ", " "), vbTab, " "), "  ", " "), "  ", " "), "  ", " ").ToUpper Like extractCriteria Then
            Return True
        End If
        Return False
    End Function

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboApplyCriteriaTo.SelectedIndexChanged
    End Sub
End Class
