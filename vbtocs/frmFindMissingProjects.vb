Imports System.IO

Public Class frmFindMissingProjects
    ''' <summary>
    ''' Must be set before the form is first activated, because the query and each removal use it.
    ''' </summary>
    Public ProjectGroupId As Integer
    ''' <summary>
    ''' Becomes True once any removal call has been made, so code that opened the form can read it
    ''' after closing.
    ''' </summary>
    Public ProjectsRemoved As Boolean = False

    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag limits the automatic scan to
    ''' the first activation.
    ''' </summary>
    Private firstTime As Boolean = True

    Private Sub frmFindMissingProjects_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Application.DoEvents()
        If firstTime Then
            firstTime = False
            LoadMissingProjects()
        End If
    End Sub

    Private Sub LoadMissingProjects()
        ' Each project's Name is checked as a file path below, so a project is listed only when no
        ' file exists at that path.
        Dim s As String = "SELECT p.Id, p.Name FROM project AS p, projectgroupproject AS pgp WHERE pgp.projectgroupid = " & ProjectGroupId & " And pgp.projectid = p.id"
        Dim rows As DataRowCollection = ExecSqlReturnDataTable(s).Rows
        With ProgressBar1
            .Minimum = 0
            .Maximum = rows.Count
            .Value = 0
        End With

        lvProjects.Items.Clear()
        Dim r As Integer = 0
        For Each row As DataRow In rows
            r += +1
            lblStatus.Text = "Processing " & r & " of " & rows.Count
            Dim projName As String = row("Name")
            Dim id As Integer = row("Id")
            ' Any exception from the check is swallowed, so that project is left out of the list
            ' and the scan carries on.
            Try
                If Not File.Exists(projName) Then
                    Dim lvi As New ListViewItem(projName)
                    ' The project id is kept in Tag so the remove step can pass it back without
                    ' querying again.
                    lvi.Tag = id
                    lvProjects.Items.Add(lvi)
                End If
            Catch
            End Try

            ProgressBar1.Value += 1
            ' Lets the label and progress bar repaint while the loop runs.
            Application.DoEvents()
        Next
        lblStatus.Text = lvProjects.Items.Count & " missing projects"
    End Sub

    Private Sub btlClose_Click(sender As Object, e As EventArgs) Handles btlClose.Click
        Close()
    End Sub

    Private Sub btnRescan_Click(sender As Object, e As EventArgs) Handles btnRescan.Click
        LoadMissingProjects()
    End Sub

    Private Sub RemoveAll_Click(sender As Object, e As EventArgs) Handles btnRemoveAll.Click
        Try
            If lvProjects.Items.Count = 0 Then
                Exit Sub
            End If

            Dim nListLen As Integer = lvProjects.Items.Count
            With ProgressBar1
                .Minimum = 0
                .Value = 0
                .Maximum = nListLen
            End With

            Dim ctr As Integer = 0
            For Each item As ListViewItem In lvProjects.Items
                ctr = ctr + 1
                lblStatus.Text = "Deleting " & ctr & " of " & nListLen

                Dim id As Integer = item.Tag
                DeleteProjectGroupProject(ProjectGroupId, id)
                ProjectsRemoved = True
                ProgressBar1.Value += 1

                Application.DoEvents()
            Next item

            ' The list is cleared only after every item has been processed; an exception goes to
            ' HandleException and leaves the list as it was.
            lvProjects.Items.Clear()
            lblStatus.Text = "Done"
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

End Class
