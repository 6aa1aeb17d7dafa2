''' <summary>
''' Lists conversion note types in a list view with severity, descriptions, compiler error code and
''' message, and how many conversion notes use each type. Each row's Tag holds the type id, which
''' the browse and edit actions read from the selected row. Double-clicking a row or using the
''' browse menu item opens a non-modal notes form. Editing opens a modal form, then reloads the
''' list.
''' </summary>
Public Class frmEditNoteTypes

    Private Sub frmEditNoteTypes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call LoadNotes()
            ' The status count is set only here, so it is not refreshed when the list reloads
            ' after an edit.
            ToolStripStatusLabel1.Text = String.Format("{0} Note Types Found", lvNotes.Items.Count())
        Catch ex As Exception
            HandleException(ex)

        End Try

    End Sub
    Private Sub LoadNotes()
        Dim strsql As String
        Dim dt As DataTable
        ' The joins drop any type that lacks a matching severity row or compiler error type row,
        ' including one whose CompilerErrorTypeId is null.
        strsql = "select cnt.Id, ShortDescription, LongDescription, cns.Description as Severity, " & _
            "(select count(*) from conversionnote where conversionnotetypeid = cnt.id) as cnt, cet.ErrorCode, cet.ErrorMessage " & _
            " from conversionnotetype cnt, conversionnoteseverity cns, CompilerErrorType cet where cns.id = cnt.ConversionNoteSeverityId " & _
            "and cet.id = cnt.CompilerErrorTypeId order by cnt.Id"

        ' Clearing first lets the reload after an edit replace rows instead of appending
        ' duplicates.
        lvNotes.Items.Clear()
        dt = ExecSqlReturnDataTable(strsql)
        'Columns are ID, ShortDescription, LongDescription, Severity, count, ErrorCode, ErrorMessage
        For Each dr As DataRow In dt.Rows
            ' Severity is the first column; the subitems then follow in a different order from the
            ' query columns, with the note count last.
            Dim item As New ListViewItem(CStr(dr(3)))
            item.SubItems.Add(dr(1))
            item.SubItems.Add(dr(2))
            ' Null error codes and messages become empty strings so adding them as subitem text
            ' does not fail on DBNull.
            If IsDBNull(dr(5)) Then
                dr(5) = ""
            End If
            item.SubItems.Add(dr(5))
            If IsDBNull(dr(6)) Then
                dr(6) = ""
            End If
            item.SubItems.Add(dr(6))
            item.SubItems.Add(dr(4))
            item.Tag = dr(0)
            lvNotes.Items.Add(item)
        Next
        lvNotes.SetColors()
        lvNotes.EnableColumnSorting()
    End Sub
    Private Sub BrowseNotesForType()
        Try
            Dim item As ListViewItem

            item = lvNotes.SelectedItem
            ' With no row selected, the action silently does nothing.
            If item Is Nothing Then
                Exit Sub
            End If
            Dim NoteTypeId As Integer

            NoteTypeId = CInt(item.Tag)
            Dim frm As New frmNotesForType
            frm.NoteTypeId = NoteTypeId
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub lvNotes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvNotes.DoubleClick
        BrowseNotesForType()


    End Sub

    Private Sub EditNoteTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNoteTypeToolStripMenuItem.Click
        Try
            Dim item As ListViewItem

            item = lvNotes.SelectedItem
            If item Is Nothing Then
                Exit Sub
            End If
            Dim NoteTypeId As Integer

            NoteTypeId = CInt(item.Tag)
            Using frm As New frmEditNoteType
                frm.NoteTypeId = NoteTypeId
                frm.ShowDialog()
            End Using
            ' The list reloads however the edit dialog was closed.
            Call LoadNotes()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub BrowseNotesForTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseNotesForTypeToolStripMenuItem.Click
        BrowseNotesForType()

    End Sub
End Class
