''' <summary>
''' Shows the compiler errors recorded for the projects of one project group, first as a summary and
''' then as the individual errors behind a chosen summary row. The summary groups errors by number
''' and by the first N characters of their text, with N taken from the text-length box. Choosing a
''' summary row queries the matching errors into the detail list. Each detail row carries its
''' compiler error id and project id in its Tag, which the double-click and menu handlers split to
''' open the error's fix dialog, the project's results, or a new group holding every project in the
''' detail list.
''' </summary>
Public Class frmCompilerErrorTextForGroup

    ''' <summary>
    ''' Group whose projects both list queries filter on; it is set once in the constructor and
    ''' never changed afterwards.
    ''' </summary>
    Private currentProjectGroupId As Integer
    Public Sub New(projectGroupId As Integer)
        InitializeComponent()
        Me.currentProjectGroupId = projectGroupId
        Me.Text = "Compiler Error Texts For " + ModDatabaseCommon.GetProjectGroupName(projectGroupId)
    End Sub
    ''' <summary>
    ''' Rebuilds the summary list and also empties the detail list, so no detail rows from a
    ''' previous grouping remain beside a new summary.
    ''' </summary>
    Private Sub LoadCompilerErrors()
        Try
            lvErrors.Items.Clear()
            lvErrorText.Items.Clear()
            ' Non-numeric text makes CInt throw; HandleException receives it and both lists stay
            ' empty because they were cleared just above.
            Dim textLength As Integer = CInt(txtTextLength.Text)
            ' With a length of 20, messages whose first 20 characters agree fall into one row per
            ' error number; count(*) gives the errors in that row and the distinct project-name
            ' count gives how many projects hit it.
            Dim sql As String = $"select errornumber, substring(errortext, 1, {textLength}), count(*), count(distinct p.namewithoutdirectory) from compilererror c join project p on c.projectid=p.id where projectid in (select projectid from projectgroupproject where projectgroupid={currentProjectGroupId}) group by errornumber, substring(errortext, 1, {textLength}) order by count(*) desc"
            Dim totalCompilerErrors As Integer = 0
            For Each row As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(sql)
                Dim errorNbr As String = CStr(row(0))
                Dim errorText As String = CStr(row(1))
                Dim projectCompilerErrors As Integer = CInt(row(2))
                Dim projects As Integer = CInt(row(3))
                Dim item As New ListViewItem(errorNbr)
                item.SubItems.Add(errorText)
                item.SubItems.Add(CStr(projectCompilerErrors))
                item.SubItems.Add(CStr(projects))
                lvErrorText.Items.Add(item)
                ' Summing count(*) over every row gives the total number of errors across the
                ' group's projects, whatever the chosen text length.
                totalCompilerErrors = totalCompilerErrors + projectCompilerErrors
            Next
            lvErrorText.SetColors()
            lvErrorText.EnableColumnSorting()
            lblCompilerErrors.Text = CStr(totalCompilerErrors)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub frmCompilerErrorTextForGroup_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadCompilerErrors()
    End Sub
    Private Sub lvErrorText_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvErrorText.SelectedIndexChanged
        Dim item As ListViewItem = lvErrorText.SelectedItem()
        If Not item Is Nothing Then
            ' The truncated text shown in the summary becomes a prefix for the detail query, so
            ' every full message starting with those characters matches.
            Dim errorText As String = item.SubItems(1).Text
            LoadErrors(errorText)
        End If
    End Sub
    Private Sub LoadErrors(errorText As String)
        Try
            lvErrors.Items.Clear()
            ' Create a like condition with the errorText.
            errorText = Replace(errorText, "'", "''")
            errorText = Replace(errorText, "\", "\\")
            errorText = Replace(errorText, "%", "\%")
            errorText = Replace(errorText, "_", "\_")
            errorText = Replace(errorText, "[", "\[")
            errorText = Replace(errorText, "]", "\]")
            ' This supplies the closing wildcard, quote and ESCAPE clause, and the query supplies
            ' the opening quote. The pattern matches errortext starting with the text, for the
            ' error number of the selected summary row.
            errorText = errorText + "%' ESCAPE '\'"
            ' The number comes from the selected summary row's first column, so messages sharing a
            ' prefix under another error number are excluded.
            Dim errorNbr As String = lvErrorText.SelectedItem().Text.SqlStr
            Dim sql As String = $"select p.vsversion, p.namewithoutdirectory, vblinetext, beforelinetext, afterlinetext, errortext, c.id, p.id, p.vblinesofcode from compilererror c join project p on c.projectid=p.id where projectid in (select projectid from projectgroupproject where projectgroupid={currentProjectGroupId}) and errornumber={errorNbr} and  errortext like '{errorText}"
            For Each row As DataRow In ModDatabaseCommon.ExecSqlReturnDataRows(sql)
                Dim vsVersion As String = CStr(row(0))
                Dim projectName As String = CStr(row(1))
                Dim vbLineText As String = CStr(row(2))
                Dim beforeLineText As String = CStr(row(3))
                Dim afterLineText As String = CStr(row(4))
                Dim errorText2 As String = CStr(row(5))
                Dim compilerErrorId As Integer = CInt(row(6))
                Dim projectId As Integer = CInt(row(7))
                Dim vbLines As Integer = CInt(row(8))

                Dim item As New ListViewItem(vsVersion)
                ' Stored as "compilerErrorId,projectId"; LoadErrorFix reads element 0 and the
                ' project handlers read element 1, so this order must be kept.
                item.Tag = CStr(compilerErrorId) + "," + CStr(projectId)
                item.SubItems.Add(projectName)
                item.SubItems.Add(CStr(vbLines))
                item.SubItems.Add(vbLineText)
                item.SubItems.Add(beforeLineText)
                item.SubItems.Add(afterLineText)
                item.SubItems.Add(errorText2)
                lvErrors.Items.Add(item)
            Next
            lvErrors.SetColors()
            lvErrors.EnableColumnSorting()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub txtTextLength_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTextLength.KeyUp
        ' Moving focus away from the box raises its LostFocus event, which reloads the summary, so
        ' Enter applies the new length.
        If e.KeyCode = Keys.Enter Then
            lvErrorText.Focus()
        End If
    End Sub
    Private Sub txtTextLength_LostFocus(sender As Object, e As EventArgs) Handles txtTextLength.LostFocus
        Try
            ' Only numeric text triggers a reload; anything else leaves both lists as they were.
            If IsNumeric(txtTextLength.Text) Then
                LoadCompilerErrors()
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub txtTextLength_TextChanged(sender As Object, e As EventArgs) Handles txtTextLength.TextChanged

    End Sub

    Private Sub lvErrors_DoubleClick(sender As Object, e As EventArgs) Handles lvErrors.DoubleClick
        LoadErrorFix()
    End Sub
    ''' <summary>
    ''' Shared by double-click and the Details menu item; with no selected detail row it does
    ''' nothing.
    ''' </summary>
    Private Sub LoadErrorFix()
        Try
            Dim item As ListViewItem = lvErrors.SelectedItem()
            If item Is Nothing Then
                Return
            End If
            ' The fix dialog is modal, so this form waits until it closes.
            Dim compilerErrorId As Integer = CInt(Split(CStr(item.Tag), ",")(0))
            Dim frm As New frmCompilerErrorFix(compilerErrorId)
            frm.ShowDialog()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    Private Sub DetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetailsToolStripMenuItem.Click
        LoadErrorFix()
    End Sub

    Private Sub OpenProjectToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenProjectToolStripMenuItem.Click
        Try
            Dim item As ListViewItem = lvErrors.SelectedItem()
            If item Is Nothing Then
                Return
            End If
            ' Opens the project's results non-modally, starting on the files view with the Visual
            ' Studio version left undetermined.
            Dim projectId As Integer = CInt(Split(CStr(item.Tag), ",")(1))
            Dim frm2 As New frmProjectConversionResults(projectId, ModCommon.VisualStudioVersionEnum.Undetermined, InitialView.Files)
            frm2.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub txtTextLength_Click(sender As Object, e As EventArgs) Handles txtTextLength.Click

    End Sub

    Private Sub CreateProjectGroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateProjectGroupToolStripMenuItem.Click
        Try
            Dim item As ListViewItem = lvErrorText.SelectedItem()
            If item Is Nothing Then
                Return
            End If
            Dim errorText As String = item.SubItems(1).Text
            Dim newProjectGroup As String = item.Text + " - " + errorText
            ' The new group is kept in a local, so later reloads on this form still query the
            ' original group.
            Dim newProjectGroupId As Integer = ModDatabaseCommon.GetOrInsertProjectGroupNamed(newProjectGroup)
            ' Add the projects in the list to the group.
            Dim projectIds As New List(Of Integer)
            ' The detail list has one row per error, so one project can appear on many rows; the
            ' list keeps each project id once before inserting it into the group.
            For Each item2 As ListViewItem In lvErrors.Items
                Dim projectId As Integer = CInt(Split(CStr(item2.Tag), ",")(1))
                If Not projectIds.Contains(projectId) Then
                    projectIds.Add(projectId)
                End If
            Next
            For Each id As Integer In projectIds
                ModDatabaseCommon.InsertProjectGroupProject(newProjectGroupId, id)
            Next
            ' Show the project group.
            Dim frm As New frmMultipleProjects(newProjectGroupId)
            ' The group form opens non-modally, so this form stays usable beside it.
            frm.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
End Class
