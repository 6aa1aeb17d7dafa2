''' <summary>
''' Edits one ProblemType row: its severity and its short and long descriptions.
''' </summary>
Public Class frmEditProblemType
    ''' <summary>
    ''' Must be set before the form is shown. Load, Ok and the instances link all work on the
    ''' ProblemType row with this id.
    ''' </summary>
    Public ProblemTypeId As Integer

    Private Sub frmEditProblemType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The combo is refilled in Id order from ProblemSeverity, so its entries match the
            ' descriptions that btnOk_Click looks up.
            cboSeverity.Items.Clear()
            For Each row As DataRow In ExecSqlReturnDataRows("select Description from ProblemSeverity order by Id")
                cboSeverity.Items.Add(CStr(row(0)))
            Next

            Dim ht = GetRow("ProblemType", ProblemTypeId)
            ' If there is no row with this id, a message is shown and the rest of Load is skipped,
            ' so the fields keep their designer values.
            If ht Is Nothing Then
                MsgBox("Invalid problem type: " & ProblemTypeId)
                Exit Sub
            End If
            txtShortDescription.Text = ht("ShortDescription")
            txtLongDescription.Text = ht("LongDescription")

            Dim severityHt = GetRow("ProblemSeverity", ht("ProblemSeverityId"))
            ' If the severity id has no matching row, only a message appears and no severity is
            ' selected.
            If severityHt Is Nothing Then
                MsgBox("Invalid problem severity: " & ht("ProblemSeverityId"))
            Else
                cboSeverity.Text = severityHt("Description")
            End If

            ' count(*) always gives one row, so Rows(0)(0) is the number of problems of this type,
            ' 0 when there are none.
            Dim instances = ExecSqlWithValuesReturnDataTable("select count(*) from Problem where ProblemTypeId = ?", ProblemTypeId).Rows(0)(0)
            ' Fills the "{0}" placeholder of the designer text of llInstances.
            llInstances.Text = String.Format(llInstances.Text, instances)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without saving; changes are written only by Ok.
        Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' The severity id is looked up by the combo text, which lists the stored descriptions.
            Dim severityId = ExecSqlWithValuesReturnDataTable("select Id from ProblemSeverity where Description = ?", cboSeverity.Text).Rows(0)(0)
            ' The values are matched to the ? marks by position: severity id, short description,
            ' long description, then the row id.
            ExecSqlWithValues("update ProblemType set ProblemSeverityId = ?, ShortDescription = ?, LongDescription = ? where Id = ?",
                              CInt(severityId), txtShortDescription.Text, txtLongDescription.Text, ProblemTypeId)
            ' The form closes only after the update succeeds; if it fails, HandleException runs
            ' and the form stays open.
            Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llInstances_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llInstances.LinkClicked
        Try
            Dim frm As New frmProblemsForType
            frm.ProblemTypeId = ProblemTypeId
            ' The problem list is modeless, so this editor stays usable beside it.
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
