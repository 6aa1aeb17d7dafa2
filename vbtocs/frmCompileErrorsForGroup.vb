''' <summary>
''' Shows the compiler errors stored in the database for all projects of one project group. On load,
''' the error numbers are grouped and counted into lvErrorCodes, most frequent first. Selecting a
''' code fills lvErrors with each occurrence and lvProjects with per-project counts, both filtered
''' by the same ProjectGroupId. Double-clicking a row opens a detail form, using the database id
''' kept in that row's Tag. Only the parameterized constructor sets ProjectGroupId; the
''' parameterless one leaves it at 0.
''' </summary>
Public Class frmCompileErrorsForGroup
    Private ProjectGroupId As Integer
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(projectGroupId As Integer)
        ' Me.New runs InitializeComponent first, so the list views exist before Load fills them.
        Me.New
        Me.ProjectGroupId = projectGroupId
    End Sub

    Private Sub frmCompileErrorsForGroup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadCompilerErrors()
    End Sub

    Private Sub LoadCompilerErrors()
        Try
            lvErrors.Items.Clear()
            lvProjects.Items.Clear()
            lvErrorCodes.Items.Clear()
            Dim NumberOfErrors As Integer = 0
            ' Each row is one error number with its occurrence count across the group's projects,
            ' largest count first.
            Dim SqlQuery As String = $"select ErrorNumber, count(*) from CompilerError where ProjectId in (select ProjectId from ProjectGroupProject where ProjectGroupId = {ProjectGroupId}) group by errornumber order by count(*) desc"
            For Each oDataRow As DataRow In ExecSqlReturnDataRows(SqlQuery)
                Dim ErrorCode As String = oDataRow(0)
                Dim Count As Integer = oDataRow(1)
                ' The status total is the sum of the per-code counts. For example, rows (A, 5) and
                ' (B, 2) give "7 error fixes".
                NumberOfErrors += Count
                Dim lvErrorCodeItem As New ListViewItem(ErrorCode)
                lvErrorCodeItem.SubItems.Add(Count)
                lvErrorCodes.Items.Add(lvErrorCodeItem)
            Next
            lvErrorCodes.SetColors
            lvErrorCodes.EnableColumnSorting
            ToolStripStatusLabel1.Text = NumberOfErrors & " error fixes"
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvErrorCodes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvErrorCodes.SelectedIndexChanged
        Dim ErrorCodeLvi As ListViewItem = lvErrorCodes.SelectedItem
        ' SelectedIndexChanged also fires when the selection is cleared. The guard then skips
        ' reloading, so the previous details stay on screen.
        If ErrorCodeLvi IsNot Nothing Then 
            Dim ErrorCode As String = ErrorCodeLvi.Text
            LoadErrorDetails(ErrorCode)
            LoadProjects(ErrorCode)
        End If
    End Sub

    Private Sub LoadProjects(errorCode As String)
        lvProjects.Items.Clear()
        Dim SqlQuery As String = "select p.id, p.namewithoutdirectory, count(*) from compilererror ce, project p, projectgroupproject pgp where ce.projectid = p.id and ce.errornumber='{0}' and p.id = pgp.projectid and pgp.projectgroupid = {1} group by p.id, p.namewithoutdirectory order by count(*) desc"
        ' Doubling single quotes keeps the error code inside the quoted SQL literal. Here {0} is
        ' the code and {1} the group id, the reverse of the order in LoadErrorDetails.
        SqlQuery = String.Format(SqlQuery, Replace(errorCode, "'", "''"), ProjectGroupId)
        For Each DataRow As DataRow In ExecSqlReturnDataRows(SqlQuery)
            Dim lvi As ListViewItem = New ListViewItem(CStr(DataRow(1)))
            lvi.SubItems.Add(DataRow(2))
            ' The project id stored here is what lvProjects_DoubleClick reads back.
            lvi.Tag = DataRow(0)
            lvProjects.Items.Add(lvi)
        Next
        lvProjects.EnableColumnSorting()
        lvProjects.SetColors()
    End Sub

    Private Sub LoadErrorDetails(errorCode As String)
        Try
            lvErrors.Items.Clear()
            Dim SqlQuery As String =
                "select ce.Id, p.namewithoutdirectory, FixMethod, PassNbr, ErrorText, VBLineText, BeforeLineText, AfterLineText from compilererror ce, project p, projectGroupProject pgp where ce.projectid = p.id and pgp.projectgroupid = {0} and ce.errornumber='{1}' and pgp.projectid = p.id order by p.namewithoutdirectory, filename, linenbr"
            ' The arguments follow this query's placeholder order: {0} is the group id and {1} the
            ' escaped code.
            SqlQuery = String.Format(SqlQuery, ProjectGroupId, Replace(errorCode, "'", "''"))
            For Each Row As DataRow In ExecSqlReturnDataTable(SqlQuery).Rows
                Dim ErrorListViewItem As ListViewItem = New ListViewItem(CStr(Row(1)))
                ErrorListViewItem.SubItems.Add(Row(2))
                ErrorListViewItem.SubItems.Add(Row(3))
                ErrorListViewItem.SubItems.Add(Row(4))
                ErrorListViewItem.SubItems.Add(Row(5))
                ErrorListViewItem.SubItems.Add(Row(6))
                ErrorListViewItem.SubItems.Add(Row(7))
                ' The CompilerError Id stored here is what lvErrors_DoubleClick passes to
                ' frmCompilerError.
                ErrorListViewItem.Tag = Row(0)
                lvErrors.Items.Add(ErrorListViewItem)
            Next
            lvErrors.SetColors
            lvErrors.EnableColumnSorting
            ' This replaces the group total written by LoadCompilerErrors with the row count for
            ' the selected code.
            ToolStripStatusLabel1.Text =  $"{lvErrors.Items.Count} errors loaded"
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvProjects_DoubleClick(sender As Object, e As EventArgs) Handles lvProjects.DoubleClick
        Try
            Dim selectedProjectLvi As ListViewItem = lvProjects.SelectedItem()
            If selectedProjectLvi Is Nothing Then return
            ' The Tag set in LoadProjects is converted implicitly from Object to Integer.
            Dim projectId As Integer = selectedProjectLvi.Tag
            ' The version is passed as Undetermined, and the results form opens on its Files view.
            Dim f As New frmProjectConversionResults(projectId, ModCommon.VisualStudioVersionEnum.Undetermined, InitialView.Files)
            f.Show
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvErrors_DoubleClick(sender As Object, e As EventArgs) Handles lvErrors.DoubleClick
        Try
            Dim selectedErrorLvi As ListViewItem = lvErrors.SelectedItem()
            If selectedErrorLvi Is Nothing Then return
            Dim compilerErrorId As Integer = selectedErrorLvi.Tag
            Dim f As New frmCompilerError(compilerErrorId)
            f.Show
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
