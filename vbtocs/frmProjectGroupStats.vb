''' <summary>
''' Shows conversion statistics for one project group in the lvStats list view, with one row per
''' status and VS version and a light-yellow subtotal row after each status. Callers must set
''' ProjectGroupId and ProjectGroupDescription before the form loads. The Load handler sets the
''' title and calls LoadGrid, which puts the id into the query, runs it through
''' ExecSqlReturnDataTable and walks the rows in order. The subtotal logic depends on the query's
''' ORDER BY keeping each status's rows together.
''' </summary>
Public Class frmProjectGroupStats
    Public ProjectGroupId As Integer
    Public ProjectGroupDescription As String
    ''' <summary>
    ''' The literal 99 marks where LoadGrid inserts the group id. LoadGrid reads columns by
    ''' position: 0 is the status, 1 the version, 3 to 5 the line sums and 6 the project count.
    ''' </summary>
    Private Sql As String = "SELECT ProjectStatus.Description, VsVersion, sum(Project.ElapsedTime) as Seconds, sum(Project.VBLinesOfCode) as VBLines, " &
        "sum(Project.CSLinesOfCode) as CSLines, sum(Project.CSLinesInError) as CSLinesInError, " &
        "Count(*) as cnt, sum(Project.Notes) as Notes, sum(Project.Problems) as Problems, sum(Project.Errors) as Errors " &
        "FROM ProjectStatus INNER JOIN (Project INNER JOIN ProjectGroupProject ON Project.Id = ProjectGroupProject.ProjectId) ON " &
        "ProjectStatus.Id = Project.ProjectStatusId where ProjectGroupProject.ProjectGroupId=99 " &
        "group by ProjectStatus.Description, VsVersion order by ProjectStatus.Description, VsVersion"

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmProjectGroupStats_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "Conversion Statistics - " & ProjectGroupDescription
        LoadGrid()
    End Sub

    Private Sub LoadGrid()
        ' Replace swaps every "99" in the text and stores the result back into the Sql field.
        Sql = Replace(Sql, "99", ProjectGroupId)
        Dim dt As DataTable = ExecSqlReturnDataTable(Sql)
        Dim PrevStatus As String = ""
        Dim StatusProjects As Integer = 0
        Dim StatusVBlines As Integer = 0
        Dim StatusCSlines As Integer = 0
        Dim StatusCSlinesInError As Integer = 0
        For Each dr As DataRow In dt.Rows
            Dim pstatus As String = dr(0)
            Dim pversion As String = dr(1)
            Dim projects As Integer = dr(6)
            Dim vblines As Integer = dr(3)
            Dim cslines As Integer = dr(4)
            Dim cslinesInError As Integer = dr(5)
            ' This is a control break. When the status differs from the previous row's status, it
            ' writes the previous status's total and a blank spacer, then resets the sums. The
            ' Count check skips this before the first row. For example, rows A/2008, A/2010 and
            ' B/2010 display as A, A, Total A, blank, B and Total B.
            If pstatus <> PrevStatus AndAlso lvStats.Items.Count > 0 Then
                Dim lvi As New ListViewItem("Total " & PrevStatus)
                lvi.SubItems.Add("")
                lvi.SubItems.Add(StatusProjects.ToString("N0"))
                lvi.SubItems.Add(StatusVBlines.ToString("N0"))
                lvi.SubItems.Add(StatusCSlines.ToString("N0"))
                lvi.SubItems.Add(StatusCSlinesInError.ToString("N0"))
                lvi.BackColor = Color.LightYellow
                lvStats.Items.Add(lvi)
                Dim lvi2 As New ListViewItem("")
                lvStats.Items.Add(lvi2)
                StatusProjects = 0
                StatusVBlines = 0
                StatusCSlines = 0
                StatusCSlinesInError = 0
            End If
            PrevStatus = pstatus
            StatusProjects += projects
            StatusVBlines += vblines
            StatusCSlines += cslines
            StatusCSlinesInError += cslinesInError

            Dim d As String = pstatus
            Dim lviProject As New ListViewItem(d)
            lviProject.SubItems.Add(pversion)
            lviProject.SubItems.Add(projects.ToString("N0"))
            lviProject.SubItems.Add(vblines.ToString("N0"))
            lviProject.SubItems.Add(cslines.ToString("N0"))
            lviProject.SubItems.Add(cslinesInError.ToString("N0"))
            lvStats.Items.Add(lviProject)
        Next
        ' Closes the last status group. If the query returns no rows, this still adds a "Total "
        ' row with zero counts.
        Dim lvi3 As New ListViewItem("Total " & PrevStatus)
        lvi3.SubItems.Add("")
        lvi3.SubItems.Add(StatusProjects.ToString("N0"))
        lvi3.SubItems.Add(StatusVBlines.ToString("N0"))
        lvi3.SubItems.Add(StatusCSlines.ToString("N0"))
        lvi3.SubItems.Add(StatusCSlinesInError.ToString("N0"))
        lvi3.BackColor = Color.LightYellow
        lvStats.Items.Add(lvi3)
    End Sub

End Class
