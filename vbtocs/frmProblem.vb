''' <summary>
''' One potential conversion problem found when the project was checked: its type, severity, the
''' VB.Net line and the description of the problem type.
''' </summary>
Public Class frmProblem
    ''' <summary>
    ''' ProblemTypeId is the only field not set by the constructor. The load query fills it, and the
    ''' edit-type link passes it on.
    ''' </summary>
    Private ProjectId As Integer
    Private ProblemId As Integer
    Private ProblemTypeId As Integer

    Public Sub New(ByVal projectId As Integer, ByVal problemId As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        Me.ProjectId = projectId
        Me.ProblemId = problemId
    End Sub

    Private Sub frmProblem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Both ids must match, so a problem from another project counts as not found. The LEFT
            ' JOIN keeps a problem that has no file, and its file-name column is then null. The
            ' row indexes read below follow this SELECT order.
            Dim dt As DataTable = ExecSqlWithValuesReturnDataTable(
                "SELECT pt.Id, pt.ShortDescription, ps.Description, p.LongDescription, pt.LongDescription, f.Name, p.LineNumber, p.Line " &
                "FROM ((Problem p INNER JOIN ProblemType pt ON pt.Id = p.ProblemTypeId) " &
                "INNER JOIN ProblemSeverity ps ON ps.Id = pt.ProblemSeverityId) " &
                "LEFT JOIN [File] f ON f.Id = p.FileId " &
                "WHERE p.Id = ? AND p.ProjectId = ?", ProblemId, ProjectId)
            If dt.Rows.Count = 0 Then
                lblProblemType.Text = "Problem " & ProblemId & " not found"
                ' With no row there is no problem type to edit, so the link is hidden.
                llEditProblemType.Visible = False
                Exit Sub
            End If
            Dim row As DataRow = dt.Rows(0)
            ProblemTypeId = CInt(row(0))
            lblProblemType.Text = GetString(row, 1)
            lblSeverity.Text = GetString(row, 2)
            txtDescription.Text = GetString(row, 3)
            txtTypeDescription.Text = GetString(row, 4)
            lblFileName.Text = GetString(row, 5)
            ' A problem of the whole project or file has no line.
            If GetString(row, 6) = "" OrElse GetString(row, 6) = "0" Then
                lblLineNbr.Text = ""
            Else
                lblLineNbr.Text = GetString(row, 6)
            End If
            ' Trimmed so the box does not start with the source line's indentation.
            txtLine.Text = GetString(row, 7).Trim
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub llEditProblemType_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llEditProblemType.LinkClicked
        Try
            Dim f As New frmEditProblemType
            ' Set before ShowDialog. It stays 0 only when no row loaded, and the link is hidden in
            ' that case.
            f.ProblemTypeId = ProblemTypeId
            f.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
