' Shows every recorded problem of one problem type, read from the database when the form loads.
' LoadProblems adds one list item per problem, tags it with the problem id, and records that id's
' project id and project name in two dictionaries. The selection, project-link and project-group
' handlers find their project through the selected or listed item's tag. ProblemTypeId must be set
' before the form loads, because the query and captions are built from it.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic
Imports ReportListView

Public Class frmProblemsForType

    Public ProblemTypeId As Integer
    ''' <summary>
    ''' Both dictionaries are keyed by problem id; this one maps to the project id and the next to
    ''' the full project name.
    ''' </summary>
    Public ProjectIdForProblems As New Dictionary(Of Integer, Integer)
    Public ProjectNameForProblems As New Dictionary(Of Integer, String)

    Private Sub frmProblemsForType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadProblems()
    End Sub

    Private Sub LoadProblems()
        Try
            Me.Text = "Existing Problems for Type " & ProblemTypeId
            llProject.Text = ""
            lblProblemTypeId.Text = ProblemTypeId
            lvProblems.Items.Clear()
            ' Fresh dictionaries keep Add below from meeting keys left by an earlier load.
            ProjectIdForProblems = New Dictionary(Of Integer, Integer)
            ProjectNameForProblems = New Dictionary(Of Integer, String)

            Dim sql As String = "select p.ProjectId,  p.id as ProblemId,  p.Line, pt.LongDescription, " _
            & "pt.ShortDescription, ps.Description as severity, pr.Name, " _
            & "pr.NameWithoutDirectory " _
            & "from problem p, problemtype pt, problemseverity ps, project pr " _
            & "where p.problemtypeid=pt.id and problemtypeid={0} and problemseverityid=ps.id " _
            & "and p.projectid=pr.id"
            ' ProblemTypeId is an Integer, so the filter becomes plain numeric text, e.g. 7 gives
            ' problemtypeid=7.
            sql = String.Format(sql, ProblemTypeId)
            Dim firstTime As Boolean = True
            For Each row As DataRow In ModOleDb.ExecSqlReturnDataTable(sql).Rows
                ' The joined type and severity columns describe the one requested type, so the
                ' header labels are filled from the first row only; with no rows they keep their
                ' previous text.
                If firstTime Then
                    firstTime = False
                    ' DBNull columns are replaced with "" before they are assigned to text
                    ' properties.
                    If IsDBNull(row(4)) Then row(4) = ""
                    lblShortDescription.Text = row(4)
                    If IsDBNull(row(3)) Then row(3) = ""
                    lblLongDescription.Text = row(3)
                    If IsDBNull(row(5)) Then row(5) = ""
                    lblSeverity.Text = row(5)
                End If
                If IsDBNull(row(7)) Then row(7) = ""
                ' The first column shows the project name without directory (column 7), and the
                ' sub-item shows the Line column.
                Dim li As New ListViewItem(CStr(row(7)))
                If IsDBNull(row(2)) Then row(2) = ""
                li.SubItems.Add(row(2))
                ' The problem id in the tag is the key every other handler uses to reach the
                ' dictionaries.
                li.Tag = row(1)
                ProjectIdForProblems.Add(CInt(row(1)), CInt(row(0)))
                ProjectNameForProblems.Add(CInt(row(1)), CStr(row(6)))
                lvProblems.Items.Add(li)
            Next
            lvProblems.SetColors()
            lvProblems.EnableColumnSorting()
            ToolStripStatusLabel1.Text = String.Format("{0} problems loaded", lvProblems.Items.Count)
        Catch ex As Exception
            modVbtocs.HandleException(ex)
        End Try
    End Sub

    Private Sub lvProblems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProblems.SelectedIndexChanged
        Try
            Dim li As ListViewItem = lvProblems.SelectedItem()
            If li Is Nothing Then Exit Sub
            ' Shows the full project name in the link label and puts the item's Line text into
            ' seVB.
            llProject.Text = ProjectNameForProblems(CInt(li.Tag))
            seVB.Text = li.SubItems(1).Text
        Catch ex As Exception
            modVbtocs.HandleException(ex)
        End Try
    End Sub

    Private Sub llProject_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llProject.LinkClicked
        Try
            Dim li As ListViewItem = lvProblems.SelectedItem()
            If li Is Nothing Then Exit Sub
            Dim problemId As Integer = CInt(li.Tag)
            ' Opens the conversion results for that project, starting on its problems view.
            Dim projectId As Integer = ProjectIdForProblems(problemId)
            Dim pcr As New frmProjectConversionResults(projectId, ModCommon.VisualStudioVersionEnum.Undetermined, InitialView.[Problems])
            pcr.Show()
        Catch ex As Exception
            modVbtocs.HandleException(ex)
        End Try
    End Sub

    Private Sub llEditProblemType_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llEditProblemType.LinkClicked
        Dim f As New frmEditProblemType
        f.ProblemTypeId = ProblemTypeId
        ' The dialog is modal, and this list is not reloaded afterwards.
        f.ShowDialog()
    End Sub

    Private Sub llCreateProjectGroup_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llCreateProjectGroup.LinkClicked
        Try
            'Creates a project group with the projects used in this list.
            Dim projectGroupId = GetOrInsertProjectGroupNamed("Problem Type " & ProblemTypeId & " - " & lblShortDescription.Text)
            ' Clearing the group first means repeated clicks leave it holding exactly the projects
            ' now listed.
            DeleteProjectGroupProjects(projectGroupId)
            ' Serves only as a set of project names; its values are unused, and it keeps a project
            ' with several problems from being inserted more than once.
            Dim uniqueProjects As New Dictionary(Of String, Integer)
            For Each li As ListViewItem In lvProblems.Items
                Dim projName As String = ProjectNameForProblems(CInt(li.Tag))
                If Not uniqueProjects.ContainsKey(projName) Then
                    InsertProjectGroupProject(projectGroupId, projName)
                    uniqueProjects.Add(projName, Nothing)
                End If
            Next
            Dim f As New frmMultipleProjects(projectGroupId)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Class
