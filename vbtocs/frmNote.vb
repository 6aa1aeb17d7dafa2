''' <summary>
''' One conversion note: its type, severity and description, and the VB.Net line with the C# line
''' before and after the change the note tells of.
''' </summary>
Public Class frmNote
    Private ProjectId As Integer
    Private NoteId As Integer
    Private NoteTypeId As Integer

    Public Sub New(ByVal projectId As Integer, ByVal noteId As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Me.ProjectId = projectId
        Me.NoteId = noteId
    End Sub

    Private Sub frmNote_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            SetLanguageName(lblTargetLineNbr)
            SetLanguageName(lblBeforeLine)
            SetLanguageName(lblAfterLine)
            ' Matching the project id as well as the note id means a note from another project
            ' counts as not found. The LEFT JOIN still returns a row when the note has no file.
            ' The SELECT order fixes the column indexes read below.
            Dim dt As DataTable = ExecSqlWithValuesReturnDataTable(
                "SELECT nt.Id, nt.ShortDescription, ns.Description, nt.LongDescription, f.Name, n.VBLineNbr, n.VBLineText, n.LineNbr, n.BeforeLineText, n.AfterLineText " &
                "FROM ((ConversionNote n INNER JOIN ConversionNoteType nt ON nt.Id = n.ConversionNoteTypeId) " &
                "INNER JOIN ConversionNoteSeverity ns ON ns.Id = nt.ConversionNoteSeverityId) " &
                "LEFT JOIN [File] f ON f.Id = n.FileId " &
                "WHERE n.Id = ? AND n.ProjectId = ?", NoteId, ProjectId)
            ' With no row, NoteTypeId stays 0, so the edit link is hidden and no note type can be
            ' opened.
            If dt.Rows.Count = 0 Then
                lblNoteType.Text = "Conversion note " & NoteId & " not found"
                llEditNoteType.Visible = False
                Exit Sub
            End If
            Dim row As DataRow = dt.Rows(0)
            ' Column 0 is kept for the edit link. Columns 1 to 9 follow the SELECT list in order.
            NoteTypeId = CInt(row(0))
            lblNoteType.Text = GetString(row, 1)
            lblSeverity.Text = GetString(row, 2)
            txtDescription.Text = GetString(row, 3)
            lblFileName.Text = GetString(row, 4)
            lblVbLineNbr.Text = GetString(row, 5)
            ' Trim drops leading indentation and trailing whitespace from the stored code lines.
            txtVbLine.Text = GetString(row, 6).Trim
            lblCsLineNbr.Text = GetString(row, 7)
            txtBeforeLine.Text = GetString(row, 8).Trim
            txtAfterLine.Text = GetString(row, 9).Trim
        Catch ex As Exception
            ' On failure, fields filled before the error keep their values.
            HandleException(ex)
        End Try
    End Sub

    Private Sub llEditNoteType_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llEditNoteType.LinkClicked
        Try
            Dim f As New frmEditNoteType
            f.NoteTypeId = NoteTypeId
            ' The dialog is modal, and this form's labels are not reloaded when it closes.
            f.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
