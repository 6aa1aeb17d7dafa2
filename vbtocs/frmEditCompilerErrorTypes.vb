''' <summary>
''' Lists every compiler error type with its severity, warning level, code, message, URL and number
''' of recorded errors, and opens other forms for the selected type. On load, LoadErrors fills
''' lvErrors from one SQL query, then the status bar shows how many rows it added. Each row keeps
''' its database id in its Tag, and the browse and edit actions pass that id as ErrorTypeId to the
''' form they open. Double-clicking a row and the browse menu item share one path, and with nothing
''' selected every action does nothing.
''' </summary>
Public Class frmEditCompilerErrorTypes
    
    Private Sub frmEditCompilerErrorTypes_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            LoadErrors()
            ToolStripStatusLabel1.Text = String.Format("{0} Compiler Error Types Found", lvErrors.Items.Count)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub LoadErrors()
        ' The correlated subquery counts compilererror rows per type, so a type with no errors
        ' shows 0; the inner join leaves out any type whose severity id has no match.
        Dim strSQL As String = "select cet.id, " & _
                " ces.Description as Severity, cet.WarningLevel, cet.ErrorCode, cet.ErrorMessage, " & _
                "cet.URL,(select count(*) from compilererror where compilererrortypeid = cet.id) as cnt from compilererrortype cet, compilererrorseverity ces where cet.compilererrorseverityid = ces.id order by cet.Id"
        ' Clearing first means a repeat call rebuilds the list instead of adding duplicate rows.
        lvErrors.Items.Clear()

        For Each row As DataRow In ExecSqlReturnDataTable(strSQL).Rows
            ' Columns follow the SELECT order: severity is the item text, then warning level,
            ' code, message, URL and count as subitems, while the id goes only to Tag.
            Dim li As New ListViewItem(row(1).ToString())
            li.SubItems.Add(row(2).ToString())
            li.SubItems.Add(row(3))
            ' A null message or URL becomes an empty string, because DBNull cannot be converted to
            ' the subitem's text.
            If IsDBNull(row(4)) Then
                row(4) = ""
            End If
            li.SubItems.Add(row(4))
            If IsDBNull(row(5)) Then
                row(5) = ""
            End If
            li.SubItems.Add(row(5))
            li.SubItems.Add(row(6))
            li.Tag = row(0)
            lvErrors.Items.Add(li)
        Next
        lvErrors.SetColors()
        lvErrors.EnableColumnSorting()

    End Sub

    Private Sub lvErrors_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lvErrors.DoubleClick
        BrowseCompilerErrorsForType()

    End Sub
    Private Sub BrowseCompilerErrorsForType()
        Try
            Dim li As ListViewItem = lvErrors.SelectedItem
            If li Is Nothing Then Exit Sub
            ' Tag holds row(0) as an Object, which is converted to Integer here.
            Dim id As Integer = li.Tag
            Dim frm As New frmCompilerErrorsForType
            frm.ErrorTypeId = id
            frm.Show()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub EditCompilerErrorTypeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles EditCompilerErrorTypeToolStripMenuItem.Click
        Try
            Dim li As ListViewItem = lvErrors.SelectedItem
            If li Is Nothing Then Exit Sub
            Dim id As Integer = li.Tag
            Dim frm As New frmEditErrorType
            frm.ErrorTypeId = id
            frm.Show()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub BrowseCompilerErrorsForTypeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BrowseCompilerErrorsForTypeToolStripMenuItem.Click
        BrowseCompilerErrorsForType()

    End Sub
End Class
