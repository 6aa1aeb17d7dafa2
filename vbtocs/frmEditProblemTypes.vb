''' <summary>
''' Lists the problem types with their severity, descriptions and number of problems using each, and
''' lets the user browse, edit or delete the selected one. LoadProblems runs one SQL query and fills
''' the list view, storing each type's Id in the row's Tag. The browse, edit and delete actions all
''' read that Tag from the selected row. Each action passes errors to HandleException.
''' </summary>
Public Class frmEditProblemTypes

    Private Sub frmEditProblemTypes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadProblems()
            ' The count is the number of rows LoadProblems added, which is one per type that
            ' joined to a severity row.
            ToolStripStatusLabel1.Text = String.Format("{0} Problem Types Loaded", lvProblems.Items.Count)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub LoadProblems()
        ' The subquery gives 0 for types no problem references, and the join on ps.id leaves out
        ' types whose ProblemSeverityId matches no severity row.
        Dim sql As String = "select pt.Id, ShortDescription, LongDescription, ps.Description as Severity, " &
            "(select count(*) from problem where problemtypeid = pt.id) as cnt " &
            "from problemtype pt, problemseverity ps where ps.id = pt.ProblemSeverityId order by pt.Id"
        lvProblems.Items.Clear()
        For Each dr As DataRow In ExecSqlReturnDataTable(sql).Rows
            ' Column order is severity (dr 3), short description, long description, then count; Id
            ' (dr 0) is kept only in Tag.
            Dim lvi As New ListViewItem(CStr(dr(3)))
            lvi.SubItems.Add(dr(1))
            lvi.SubItems.Add(dr(2))
            lvi.SubItems.Add(dr(4))
            lvi.Tag = dr(0)
            lvProblems.Items.Add(lvi)
        Next
        lvProblems.SetColors
        lvProblems.EnableColumnSorting
    End Sub
    Private Sub BrowseProblemsForType()
        Try
            Dim lvi As ListViewItem = lvProblems.SelectedItem
            If lvi Is Nothing Then Return
            Dim id As Integer = CInt(lvi.Tag)
            Dim f As New frmProblemsForType
            f.ProblemTypeId = id
            ' Show is modeless, so several browse windows can be open at once, unlike the blocking
            ' ShowDialog used for editing.
            f.Show
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvProblems_DoubleClick(sender As Object, e As EventArgs) Handles lvProblems.DoubleClick
        BrowseProblemsForType
    End Sub

    Private Sub EditProblemTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditProblemTypeToolStripMenuItem.Click
        Try
            Dim lvi As ListViewItem = lvProblems.SelectedItem
            If lvi Is Nothing Then Return
            Dim id As Integer = CInt(lvi.Tag)
            Dim f As New frmEditProblemType
            f.ProblemTypeId = id
            f.ShowDialog
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub BrowseProblemsForTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BrowseProblemsForTypeToolStripMenuItem.Click
        BrowseProblemsForType
    End Sub

    Private Sub DeleteProblemTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteProblemTypeToolStripMenuItem.Click
        DeleteProblemType
    End Sub

    Private Sub DeleteProblemType()
        Try
            ' The confirmation comes before the selection check, so with nothing selected the user
            ' is still asked and then nothing happens.
            If MsgBox("Are you sure you want to delete this problem type?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.No Then Return
            Dim lvi As ListViewItem = lvProblems.SelectedItem
            If lvi Is Nothing Then Return
            Dim id As Integer = CInt(lvi.Tag)
            ExecSql("delete from problemtype where id = " & CStr(id))
            ' The row is removed locally rather than by reloading the list.
            lvProblems.Items.Remove(lvi)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
