''' <summary>
''' Edits one ConversionNoteType row: its severity and its short and long descriptions.
''' </summary>
Public Class frmEditNoteType
    ''' <summary>
    ''' Must be set before the form is shown. Load reads the row with this id, Ok updates the row
    ''' with this id, and the instances link passes it on.
    ''' </summary>
    Public NoteTypeId As Integer

    Private Sub frmEditNoteType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SetLanguageName(lblTargetErrorCode)
            ' The combo is refilled in Id order with exactly the stored descriptions, so any entry
            ' picked here is one that btnOk_Click can find again by its text.
            cboSeverity.Items.Clear()
            For Each row As DataRow In ExecSqlReturnDataRows("select Description from ConversionNoteSeverity order by Id")
                cboSeverity.Items.Add(CStr(row(0)))
            Next

            Dim ht = GetRow("ConversionNoteType", NoteTypeId)
            ' If the row is missing, the message is shown and the rest of Load is skipped, so the
            ' fields keep their designer values.
            If ht Is Nothing Then
                MsgBox("Invalid note type: " & NoteTypeId)
                Exit Sub
            End If
            txtShortDescription.Text = ht("ShortDescription")
            txtLongDescription.Text = ht("LongDescription")

            Dim severityHt = GetRow("ConversionNoteSeverity", ht("ConversionNoteSeverityId"))
            ' If the row's severity id has no ConversionNoteSeverity row, only a message is shown
            ' and the combo is left without a selection.
            If severityHt Is Nothing Then
                MsgBox("Invalid note severity: " & ht("ConversionNoteSeverityId"))
            Else
                cboSeverity.Text = severityHt("Description")
            End If

            ' The C# compiler error a note of this type answers, if any.
            Dim errorTypeHt = GetRow("CompilerErrorType", ht("CompilerErrorTypeId"))
            If errorTypeHt IsNot Nothing Then
                lblErrorCode.Text = errorTypeHt("ErrorCode") & " " & errorTypeHt("ErrorMessage")
            End If

            ' count(*) returns exactly one row, so Rows(0)(0) is the number of notes using this
            ' type, which is 0 when none do.
            Dim instances = ExecSqlWithValuesReturnDataTable("select count(*) from ConversionNote where ConversionNoteTypeId = ?", NoteTypeId).Rows(0)(0)
            ' Fills the "{0}" placeholder of the designer text of llInstances.
            llInstances.Text = String.Format(llInstances.Text, instances)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without writing anything; only Ok saves changes.
        Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' The severity id is looked up by the combo text, which lists the stored descriptions.
            Dim severityId = ExecSqlWithValuesReturnDataTable("select Id from ConversionNoteSeverity where Description = ?", cboSeverity.Text).Rows(0)(0)
            ' The values bind in order to the ? marks, so the severity, the two descriptions and
            ' then the id must stay in the same order as the SQL.
            ExecSqlWithValues("update ConversionNoteType set ConversionNoteSeverityId = ?, ShortDescription = ?, LongDescription = ? where Id = ?",
                              CInt(severityId), txtShortDescription.Text, txtLongDescription.Text, NoteTypeId)
            ' The form closes only after the update succeeds; on an exception HandleException runs
            ' and the form stays open with the edits kept.
            Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llInstances_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llInstances.LinkClicked
        Try
            Dim frm As New frmNotesForType
            frm.NoteTypeId = NoteTypeId
            ' The instance list opens modeless, so this editor stays open beside it.
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
