' Shows the VB compiler errors for one project group, grouped by error number, and lets the user
' drill into the projects where a chosen number occurs. LoadErrors fills the upper list from an
' aggregate query. Selecting a row there makes LoadSelectedErrorCode fill the lower list. Each row
' in the lower list keeps its project id in its Tag, which is used to open that project's results
' or to build a new project group. The menu check states act as a shared filter that LoadErrors
' reads on every reload.
Option Strict On
Option Explicit On

Public Class frmVBErrors
    ''' <summary>
    ''' Group id supplied by the caller; it limits both queries to projects that belong to that
    ''' group.
    ''' </summary>
    Private projectGroupId As Integer

    Public Sub New(projectGroupId As Integer)
        InitializeComponent()
        Me.projectGroupId = projectGroupId
    End Sub


    Private Sub frmVBErrors_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadErrors()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        LoadErrors()
    End Sub

    ''' <summary>
    ''' Returns the first column (the error number) of the selected error row, or an empty string
    ''' when nothing is selected, which callers treat as a signal to do nothing.
    ''' </summary>
    Private Function SelectedErrorCode() As String
        Dim selectedItem = lvErrors.SelectedItem
        If selectedItem Is Nothing Then Return ""

        Dim errorCode = selectedItem.Text
        Return errorCode
    End Function

    Private Sub LoadErrors()
        Dim typeOfError As String
        typeOfError = ""
        ' Warnings-only wins if both items are checked; with neither checked the extra condition
        ' stays empty and both errors and warnings are listed.
        If ShowWarningsOnlyToolStripMenuItem.Checked Then
            typeOfError = " and iswarning=1 "
        ElseIf ShowErrorsOnlyToolStripMenuItem.Checked Then
            typeOfError = " and iswarning=0 "
        End If
        ' Aggregates per error number: the occurrence count, the count of distinct projects, and
        ' one sample message and source line, each picked with min over text converted to varchar.
        Dim sql = "select errornumber, count(*), count(distinct c.projectid) as projects, min(convert(varchar(8000), errortext)), " &
                  "min(convert(varchar(8000),linetext)) as linetext from vbcompilererror c " &
                  "with (nolock) " &
                  "join project p " &
                  "on p.id=c.projectid " &
                  "join projectgroupproject pgp on pgp.projectid = p.id " &
                  "where pgp.projectgroupid=" & projectGroupId & typeOfError &
                  "group by errornumber order by errornumber"

        lvErrors.Items.Clear()
        Dim totalErrors As Integer = 0
        For Each row As DataRow In ExecSqlReturnDataRows(sql)
            Dim item As New ListViewItem(CType(row(0), String))
            item.SubItems.Add(CType(row(1), String))
            item.SubItems.Add(CType(row(2), String))
            item.SubItems.Add(CType(row(3), String))
            item.SubItems.Add(CType(row(4), String))

            lvErrors.Items.Add(item)
            ' Sums occurrence counts rather than rows, so two codes with 3 and 5 occurrences give
            ' a total of 8 for the status line.
            totalErrors += CType(row(1), Integer)
        Next

        ' The project list described the previous selection, which no longer exists after the
        ' reload.
        lvProjects.Items.Clear()
        lvErrors.SetColors()
        lvErrors.EnableColumnSorting()

        Status(lvErrors.Items.Count & " VB Compiler Error Codes Loaded. " & totalErrors & " total errors.")
    End Sub

    Private Sub Status(msg As String)
        lblStatus.Text = msg
        ' Lets the label repaint before the caller goes on with further work.
        Application.DoEvents()
    End Sub

    Private Sub LoadSelectedErrorCode()
        Dim errorCode = SelectedErrorCode()
        If (errorCode <> "") Then
            lvProjects.Items.Clear()
            Dim sql = "select p.vsversion,p.name,errortext,filename, linenbr, p.id, linetext from vbcompilererror c " &
                      "join project p on p.id=c.projectid " &
                      "join projectgroupproject pgp on pgp.projectid=p.id " &
                      "where errornumber='" & errorCode.Replace("'", "''") & "' and projectgroupid=" & projectGroupId & " order by p.vsversion, p.name"
            For Each row As DataRow In ExecSqlReturnDataRows(sql)
                Dim item As New ListViewItem(CType(row(0), String))
                item.SubItems.Add(CType(row(1), String))
                item.SubItems.Add(CType(row(2), String))
                item.SubItems.Add(CType(row(3), String))
                item.SubItems.Add(CType(row(4), String))
                ' The project id stored here is read back by the double-click handler and by group
                ' creation.
                item.Tag = row(5)
                item.SubItems.Add(CType(row(6), String))
                lvProjects.Items.Add(item)
            Next
            lvProjects.SetColors()
            lvProjects.EnableColumnSorting()
        End If
    End Sub

    Private Sub lvErrors_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvErrors.SelectedIndexChanged
        LoadSelectedErrorCode()
    End Sub

    Private Sub lvProjects_DoubleClick(sender As Object, e As EventArgs) Handles lvProjects.DoubleClick
        Try
            Dim item = lvProjects.SelectedItem
            If item Is Nothing Then Exit Sub
            ' Opens that project's conversion results at the Files view, with the Visual Studio
            ' version left undetermined.
            Dim projectId As Integer = CType(item.Tag, Integer)
            Dim frmResults As New frmProjectConversionResults(projectId, VisualStudioVersionEnum.Undetermined, InitialView.Files)
            frmResults.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub CreateGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateGroupToolStripMenuItem.Click
        Try
            'Creates a project group from the error code selected.
            'If the project group already exists, it will be deleted and recreated.
            Dim errorCode = SelectedErrorCode()
            If (errorCode = "") Then Exit Sub
            ' A group already named after the error code is removed first, so running this again
            ' replaces the group rather than adding to it.
            Dim id = GetProjectGroupNamed(errorCode)
            If id <> 0 Then DeleteProjectGroup(id)
            ' There is one call per listed row, so a project with several occurrences of the code
            ' is passed more than once.
            For Each item As ListViewItem In lvProjects.Items
                Dim projectId = CType(item.Tag, Integer)
                InsertProjectGroupProject(errorCode, projectId)
            Next
            ' The id is looked up again because any earlier group with this name was deleted
            ' above.
            id = GetProjectGroupNamed(errorCode)
            Dim frmMulti As New frmMultipleProjects(id)
            frmMulti.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each of the three filter handlers checks only its own item before reloading, which keeps the
    ''' options mutually exclusive.
    ''' </summary>
    Private Sub ShowWarningsOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowWarningsOnlyToolStripMenuItem.Click
        ShowWarningsOnlyToolStripMenuItem.Checked = True
        ShowErrorsOnlyToolStripMenuItem.Checked = False
        ShowAllToolStripMenuItem.Checked = False
        LoadErrors()
    End Sub

    Private Sub ShowErrorsOnlyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowErrorsOnlyToolStripMenuItem.Click
        ShowWarningsOnlyToolStripMenuItem.Checked = False
        ShowErrorsOnlyToolStripMenuItem.Checked = True
        ShowAllToolStripMenuItem.Checked = False
        LoadErrors()
    End Sub

    Private Sub ShowAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowAllToolStripMenuItem.Click
        ShowWarningsOnlyToolStripMenuItem.Checked = False
        ShowErrorsOnlyToolStripMenuItem.Checked = False
        ShowAllToolStripMenuItem.Checked = True
        LoadErrors()
    End Sub
End Class
