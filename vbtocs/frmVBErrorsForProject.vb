''' <summary>
''' The VB.Net compiler errors and warnings found in one project.
''' </summary>
Public Class frmVBErrorsForProject
    Private ProjectId As Integer

    ''' <summary>
    ''' Keeps the project id for the query in LoadErrors and appends " - " and the file name to the
    ''' title set by the designer.
    ''' </summary>
    Public Sub New(ByVal projectId As Integer, ByVal fileName As String)
        ' This call is required by the designer.
        InitializeComponent()
        Me.ProjectId = projectId
        Me.Text = Me.Text & " - " & fileName
    End Sub

    Private Sub frmVBErrorsForProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadErrors()
    End Sub

    Private Sub LoadErrors()
        Try
            MouseBusy()
            lvErrors.Items.Clear()
            Dim nbrWarnings As Integer = 0
            ' The select order fixes the column indexes used below (0 is IsWarning, 5 is
            ' LineText). Rows come sorted by file, then line.
            For Each row As DataRow In ExecSqlWithValuesReturnDataTable(
                    "select IsWarning, ErrorNumber, ErrorText, FileName, LineNbr, LineText from VBCompilerError where ProjectId = ? order by FileName, LineNbr", ProjectId).Rows
                ' A null IsWarning counts the row as an error.
                Dim isWarning As Boolean = Not IsDBNull(row(0)) AndAlso CBool(row(0))
                If isWarning Then nbrWarnings += 1
                Dim lvi As New ListViewItem(If(isWarning, "Warning", "Error"))
                lvi.SubItems.Add(GetString(row, 1))
                lvi.SubItems.Add(GetString(row, 2))
                lvi.SubItems.Add(GetString(row, 3))
                lvi.SubItems.Add(GetString(row, 4))
                lvi.SubItems.Add(GetString(row, 5).Trim)
                lvErrors.Items.Add(lvi)
            Next
            lvErrors.SetColors()
            lvErrors.EnableColumnSorting()
            ' Errors are all items minus warnings, so 7 rows with 2 warnings shows "5 errors, 2
            ' warnings".
            ToolStripStatusLabel1.Text = String.Format("{0} errors, {1} warnings", lvErrors.Items.Count - nbrWarnings, nbrWarnings)
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
