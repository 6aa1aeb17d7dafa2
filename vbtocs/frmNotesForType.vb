''' <summary>
''' Displays one conversion note type, set through NoteTypeId before the form loads, together with
''' every conversion note recorded for it. LoadNotes fills the header labels and the note list. It
''' also fills two dictionaries keyed by conversion note id, which is stored in each list item's
''' Tag. The selection handler, the project link and the project-group link read those dictionaries
''' back through the Tag. The other links pass NoteTypeId or the loaded ErrorTypeId on to the edit
''' forms.
''' </summary>
Class frmNotesForType
    Public NoteTypeId As Integer
    Public ProjectIdForNotes As New Dictionary(Of Integer, Integer)
    Public ProjectNameForNotes As New Dictionary(Of Integer, String)

    Dim ErrorTypeId As Integer
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    ' Form Behavior on load, unload, activated...
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub frmNotesForType_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Everything shown depends on NoteTypeId, so the caller must assign it before the form is
        ' shown.
        LoadNotes()
    End Sub

    ' -----------------------------------------------------------------------------------------------------------------------------------------
    ' Loads notes *and* from clicked note, notetypeid and projectid
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub LoadNotes()
        Dim sql As String
        Dim dr As DataRow
        Dim idx As Integer
        Dim dt As DataTable
        Dim drNote As DataRow
        Dim item As ListViewItem
        Try
            Me.Text = "Existing Conversion Notes for Type " & NoteTypeId
            llProject.Text = ""
            lblNoteTypeId.Text = NoteTypeId
            lvNotes.Items.Clear()
            ' The dictionaries are recreated on every load, because Add below throws on a key that
            ' is already present.
            ProjectIdForNotes = New Dictionary(Of Integer, Integer)
            ProjectNameForNotes = New Dictionary(Of Integer, String)

            '-- Load the top half with information from the conversionnotetype
            sql = "select ShortDescription, LongDescription, ct.ErrorCode, ct.ErrorMessage, " &
                "cns.description as severity, cnt.CompilerErrorTypeId from conversionnotetype cnt, compilererrortype ct, conversionnoteseverity cns " &
                "where cnt.id = {0} And ct.id = cnt.compilererrortypeid and cns.id = cnt.conversionnoteseverityid"
            sql = String.Format(sql, NoteTypeId)
            dr = ExecSqlReturnFirstRow(sql)
            ' Only the five text columns get empty strings in place of database nulls, so the
            ' label assignments below can convert them; column 5 is the numeric error type id.
            For idx = 0 To 4
                If IsDBNull(dr(idx)) Then dr(idx) = ""
            Next
            lblShortDescription.Text = dr(0)
            lblLongDescription.Text = dr(1)
            llCSharpErrorCode.Text = dr(2)
            lblCSharpErrorMsg.Text = dr(3)
            lblSeverity.Text = dr(4)

            ' Kept for the C# error code link, which opens the error type editor with this id.
            ErrorTypeId = dr(5)

            '   Load the list view - one record would be most common, but there are several that have
            '   conversions for the excact (almost) same thing 
            sql = "select p.id, cn.id, p.NameWithoutDirectory as ProjectName, cn.VBLineText, " &
                "cn.BeforeLineText, cn.AfterLineText, p.Name from conversionnote cn, project p where conversionnotetypeid = {0} And p.id = cn.projectid"
            sql = String.Format(sql, NoteTypeId)
            dt = ExecSqlReturnDataTable(sql)
            For Each drNote In dt.Rows
                ' The list shows the short project name, while the dictionaries store the full
                ' name from column 6.
                item = New ListViewItem(CStr(drNote(2)))
                item.SubItems.Add(drNote(3))
                item.SubItems.Add(drNote(4))
                item.SubItems.Add(drNote(5))
                ' The note id in Tag is the key every other handler uses to find the note's
                ' project id and name.
                item.Tag = drNote(1)
                ' If the query returned the same note id twice, Add would throw, and
                ' HandleException would receive it with the list only partly loaded.
                ProjectIdForNotes.Add(drNote(1), drNote(0))
                ProjectNameForNotes.Add(drNote(1), drNote(6))
                lvNotes.Items.Add(item)
            Next
            lvNotes.SetColors()
            lvNotes.EnableColumnSorting()

            ToolStripStatusLabel1.Text = String.Format("{0} notes loaded", lvNotes.Items.Count)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    ' Note selected, put in details on the bottom half.
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub lvNotes_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvNotes.SelectedIndexChanged
        Try
            Dim li As ListViewItem = lvNotes.SelectedItem
            ' SelectedIndexChanged also fires when the selection is cleared, so there may be no
            ' item to show.
            If li Is Nothing Then Exit Sub
            ' The link label shows the full project name, not the short name in the list column.
            llProject.Text = ProjectNameForNotes(li.Tag)
            ' Sub-items 1 to 3 hold the VB line, the C# before text and the C# after text, in the
            ' order they were added in LoadNotes.
            seVB.Text = li.SubItems(1).Text
            seCSharpBefore.Text = li.SubItems(2).Text
            seCSharpAfter.Text = li.SubItems(3).Text
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    ' The link that project is a link.  This brings up project conversion results.
    ' -----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub llProject_LinkClicked(sender As System.Object, e As LinkLabelLinkClickedEventArgs) Handles llProject.LinkClicked
        Try
            Dim li As ListViewItem = lvNotes.SelectedItem
            If li Is Nothing Then Exit Sub
            Dim ConversionNoteId As Integer = li.Tag
            ' Turns the note id from Tag into its project id, using the mapping filled in
            ' LoadNotes.
            Dim ProjectId As Integer = ProjectIdForNotes(ConversionNoteId)
            ' Opens the project's results on its notes view, with the Visual Studio version left
            ' undetermined.
            Dim f As New frmProjectConversionResults(ProjectId, VisualStudioVersionEnum.Undetermined, InitialView.Notes)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llEditNoteType_LinkClicked(sender As System.Object, e As LinkLabelLinkClickedEventArgs) Handles llEditNoteType.LinkClicked
        Try
            Dim f As New frmEditNoteType
            f.NoteTypeId = NoteTypeId
            ' Opened modally, so this form waits until the note type editor closes.
            f.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llCSharpErrorCode_LinkClicked(sender As System.Object, e As LinkLabelLinkClickedEventArgs) Handles llCSharpErrorCode.LinkClicked
        Try
            Dim f As New frmEditErrorType
            ' Uses the compiler error type id read from the header query, not NoteTypeId.
            f.ErrorTypeId = ErrorTypeId
            f.Show()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llCreateProjectGroup_LinkClicked(sender As System.Object, e As LinkLabelLinkClickedEventArgs) Handles llCreateProjectGroup.LinkClicked
        Try
            ' The group name is built from the type id and short description, for example "Note
            ' Type 12 - " followed by the description. Opening it again for the same type reuses
            ' the group if that name already exists.
            Dim ProjectGroupId As Integer = GetOrInsertProjectGroupNamed("Note Type " & NoteTypeId & " - " & lblShortDescription.Text)
            ' The group's existing projects are cleared first, so it ends up holding exactly the
            ' projects of the notes now listed.
            DeleteProjectGroupProjects(ProjectGroupId)
            Dim hs As New Dictionary(Of String, Integer)
            For Each item As ListViewItem In lvNotes.Items
                Dim ProjectName As String = ProjectNameForNotes(item.Tag)
                ' The dictionary acts as a set of full project names. For notes in projects A, A
                ' and B, only A and B are inserted.
                If Not hs.ContainsKey(ProjectName) Then
                    InsertProjectGroupProject(ProjectGroupId, ProjectName)
                    hs.Add(ProjectName, 0)
                End If
            Next
            ' Shows the newly filled group in the multiple-projects form.
            Dim f As New frmMultipleProjects(ProjectGroupId)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Class
