' Backs the project-list form's menu, link and list-view actions: it reads the selected rows of
' lvProjects, runs database queries scoped to the current ProjectGroupId, and passes the results
' on to conversion, detail and Visual Studio launch code. Project-id to Visual Studio version
' dictionaries are the common currency, built either from the selected rows or from the database.
' ConvertProjects loops until the conversion dialog stops asking for reconversion, and it reads
' that request from shared flags on frmConvertingMultipleProjects. The rebuild commands walk a
' folder tree and shell out to the configured devenv executable, counting what they launch in form
' fields shown on the status bar.
Imports System.IO


Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a dictionary from the selected rows, keyed by the project id held in each item's Tag,
    ''' with the version parsed from column 2. If anything throws, such as a duplicate id making Add
    ''' fail, the error is reported and the entries added up to that point are returned.
    ''' </summary>
    Private Function SelectedProjects() As Dictionary(Of Int32, VisualStudioVersionEnum)
        Dim _list As New Dictionary(Of Int32, VisualStudioVersionEnum)
        Try
            For Each _item As ListViewItem In lvProjects.SelectedItems
                _list.Add(_item.Tag, VisualStudioVersionFromString(_item.SubItems(2).Text))
            Next
            Return _list
        Catch ex As Exception
            HandleException(ex)
            Return _list
        End Try
    End Function

    ''' <summary>
    ''' Loads every project in the current group whose ProjectStatusId is 4, paired with its stored
    ''' vsversion. ConvertProjects uses it to rebuild its work list when a reconversion of error
    ''' projects is requested. On a query failure the returned dictionary may be empty or partial.
    ''' </summary>
    Private Function ProjectsWithErrors() As Dictionary(Of Int32, VisualStudioVersionEnum)
        Dim list As New Dictionary(Of Int32, VisualStudioVersionEnum)
        Try
            Dim sql As String =
                "select p.id, vsversion from project p, projectgroupproject pgp where pgp.projectid = p.id and projectstatusid=4 and pgp.projectgroupid=" &
                ProjectGroupId
            For Each row As DataRow In ExecSqlReturnDataRows(sql)
                Dim projectId As Int32 = row(0)
                Dim vsVersionEnum As VisualStudioVersionEnum = VisualStudioVersionFromString(row(1))
                list.Add(projectId, vsVersionEnum)
            Next
            Return list
        Catch ex As Exception
            HandleException(ex)
            Return list
        End Try
    End Function

    Private Function VBProjectsWithErrors() As Dictionary(Of Int32, VisualStudioVersionEnum)
        Dim list As New Dictionary(Of Int32, VisualStudioVersionEnum)
        Try
            ' The join with vbcompilererror gives one row per non-warning error, so DISTINCT is
            ' needed: without it, a project with two errors would make list.Add throw on the
            ' duplicate key.
            Dim sql As String =
                "select distinct p.id, vsversion from project p, projectgroupproject pgp, vbcompilererror v where pgp.projectid = p.id and v.projectid=p.id and iswarning=0 and pgp.projectgroupid=" &
                ProjectGroupId
            For Each row As DataRow In ExecSqlReturnDataRows(sql)
                Dim projectId As Int32 = row(0)
                Dim vsVersionEnum As VisualStudioVersionEnum = VisualStudioVersionFromString(row(1))
                list.Add(projectId, vsVersionEnum)
            Next
            Return list
        Catch ex As Exception
            HandleException(ex)
            Return list
        End Try
    End Function


    ''' <summary>
    ''' Same traversal as SelectedProjects, but keyed by the text of column 9, which this form
    ''' treats as the project file path. Two selected rows with the same path would throw on Add and
    ''' return a partial dictionary.
    ''' </summary>
    Private Function SelectedProjectNames() As Dictionary(Of String, VisualStudioVersionEnum)
        Dim _list As New Dictionary(Of String, VisualStudioVersionEnum)
        Try
            For Each _item As ListViewItem In lvProjects.SelectedItems
                _list.Add(_item.SubItems(9).Text, VisualStudioVersionFromString(_item.SubItems(2).Text))
            Next
            Return _list
        Catch ex As Exception
            HandleException(ex)
            Return _list
        End Try
    End Function

    ''' <summary>
    ''' Returns "" rather than Nothing when no item is selected or reading the row fails, so callers
    ''' can safely Trim it or assign it to a status bar.
    ''' </summary>
    Private Function SelectedProjectFileName() As String
        Try
            Dim _item As ListViewItem = lvProjects.SelectedItem
            If _item Is Nothing Then Return ""
            Return _item.SubItems(9).Text
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Falls back to Undetermined when nothing is selected or parsing throws. The target-project
    ''' opener also uses this value, so both open with the version recorded for the VB row.
    ''' </summary>
    Private Function SelectedVsVersion() As VisualStudioVersionEnum
        Try
            Dim _item As ListViewItem = lvProjects.SelectedItem
            If _item Is Nothing Then Return VisualStudioVersionEnum.Undetermined
            Return VisualStudioVersionFromString(_item.SubItems(2).Text)
        Catch ex As Exception
            HandleException(ex)
            Return VisualStudioVersionEnum.Undetermined
        End Try
    End Function

    Private Sub OpenVbProject()
        ' Declared outside the Try so the catch block's message can still name the file that
        ' failed.
        Dim vbProjFileName As String = ""
        Try
            vbProjFileName = SelectedProjectFileName()
            ' A blank path means nothing is selected, and the method returns silently without a
            ' message.
            If vbProjFileName.Trim.Length = 0 Then Return
            If Not File.Exists(vbProjFileName) Then
                MsgBox("The VB.Net Project File " & vbProjFileName & " Doesn't Exist.", MsgBoxStyle.Exclamation,
                       "Project File Not Found")
                Return
            End If

            OpenVsProject(vbProjFileName, SelectedVsVersion)
        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening VB.Net Project: " & vbProjFileName, MsgBoxStyle.Exclamation, Program)
        End Try
    End Sub

    Private Sub OpenTargetProject()
        Dim targetProjFileName As String = ""
        Try
            ' A project id of 0 is treated as no selection.
            Dim projectId As Int32 = SelectedProjectId()
            If projectId = 0 Then Return
            targetProjFileName = GetTargetProjectName(projectId)
            ' An empty name from GetTargetProjectName is taken to mean the project has no
            ' converted output yet, which gets a different message from a converted file that has
            ' since been deleted.
            If targetProjFileName = "" Then
                MsgBox("Project has not been Converted to " & TargetLanguageName & " Yet.", MsgBoxStyle.OkOnly,
                       "Project Not Converted")
                Return
            End If
            If Not File.Exists(targetProjFileName) Then
                MsgBox("The " & TargetLanguageName & " Project File " & targetProjFileName &
                       " Doesn't Exist. Project File Cannot be Opened.", MsgBoxStyle.Exclamation, "Project File Not Found")
                Return
            End If

            OpenVsProject(targetProjFileName, SelectedVsVersion)
        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening " & TargetLanguageName & " Project: " & targetProjFileName, MsgBoxStyle.Exclamation, Program)
        End Try
    End Sub

    Private Sub OpenProjectDetails()
        Try
            ' The busy cursor is restored on every exit path: the early return, the normal end and
            ' the catch block.
            MouseBusy()
            Dim _item As ListViewItem = lvProjects.SelectedItem()
            If _item Is Nothing Then
                MouseNormal()
                Return
            End If
            Dim projectId As Int32 = _item.Tag
            Dim projectStatusId As Int32 = GetRow("Project", projectId)!ProjectStatusId
            Dim vsVersion As VisualStudioVersionEnum = VisualStudioVersion(projectId)
            ' Status 3 or 4 opens the results form on its Notes view; any other status opens it on
            ' Problems. The form is shown modelessly and is given a reference back to this form.
            If projectStatusId = 3 OrElse projectStatusId = 4 Then
                Dim frm As New frmProjectConversionResults(projectId, vsVersion, InitialView.Notes) _
                    With {.frmMultipleProjects = Me}
                frm.Show()
            Else
                Dim frm As New frmProjectConversionResults(projectId, vsVersion, InitialView.Problems) _
                    With {.frmMultipleProjects = Me}
                frm.Show()
            End If

            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    Private Sub ConvertProjects()
        ' After a full conversion the whole group is reloaded from the database, whereas
        ' converting a selection only refreshes the rows that were selected.
        ConvertProjects(AllProjects())
        LoadProjectGroup(ProjectGroupId)

    End Sub

    Private Sub ConvertSelectedProjects()
        ConvertProjects(SelectedProjects())

        MouseBusy()
        ' The same SelectedItems collection is walked again, so this depends on the selection
        ' being unchanged after the modal conversion dialog closes.
        For Each _item As ListViewItem In lvProjects.SelectedItems
            RefreshListViewItemFromDatabase(_item)
        Next
        MouseNormal()
    End Sub

    Private Sub ConvertProjects(projects As Dictionary(Of Int32, VisualStudioVersionEnum))
        ' Each pass of the loop converts the current dictionary, then either stops or replaces the
        ' dictionary with a fresh database query and converts again. An empty dictionary, whether
        ' at the start or from a requery, ends the method at once.
        DetectDotNetFrameworkVersionsInstalled()
        Do
            If projects.Count = 0 Then Exit Sub
            Dim versionsMissingDotNetFramework As List(Of VisualStudioVersionEnum) =
                    Me.VersionsMissingDotNetFramework(projects)
            ' Conversion is refused as a whole if any needed framework is missing; the dialog
            ' lists the versions and nothing is converted.
            If versionsMissingDotNetFramework.Count > 0 Then
                Dim frm As New frmDotNetVersionNotInstalled(versionsMissingDotNetFramework)
                frm.ShowDialog()
                Return
            End If

            Dim frmConverting As New frmConvertingMultipleProjects(projects, Me)
            ' These are shared flags, so they are reset before each dialog run. Otherwise a
            ' request left over from an earlier pass would start the reconversion again by itself.
            frmConvertingMultipleProjects.ReconvertProjectsWithErrors = False
            frmConvertingMultipleProjects.ReconvertVBProjectsWithErrors = False
            frmConverting.ShowDialog()

            MouseBusy()

            ' The flags are read before the dialog is closed. DoEvents then lets the UI repaint
            ' before the next query or conversion pass starts.
            Dim reconvertProjectsWithErrors As Boolean = frmConvertingMultipleProjects.ReconvertProjectsWithErrors
            Dim reconvertVBProjectsWithErrors As Boolean = frmConvertingMultipleProjects.ReconvertVBProjectsWithErrors
            frmConverting.Close()
            Application.DoEvents()
            ' If both flags are set, the general error reconversion wins over the VB compiler
            ' error one.
            If reconvertProjectsWithErrors Then
                projects = ProjectsWithErrors()
            ElseIf reconvertVBProjectsWithErrors Then
                projects = VBProjectsWithErrors()
            Else
                Exit Do
            End If
        Loop
        MouseNormal()
    End Sub


    ''' <summary>
    ''' Gathers the distinct versions whose .NET Framework check fails, skipping Undetermined. For
    ''' example, if three projects share one version and that framework is missing, the first adds
    ''' it and the other two are skipped by the Contains test, so the list holds it once.
    ''' </summary>
    Private Function VersionsMissingDotNetFramework(projects As Dictionary(Of Int32, VisualStudioVersionEnum)) _
            As List(Of VisualStudioVersionEnum)
        Dim list As New List(Of VisualStudioVersionEnum)
        For Each version As VisualStudioVersionEnum In projects.Values
            If version <> VisualStudioVersionEnum.Undetermined AndAlso Not list.Contains(version) AndAlso
                Not IsDotNetFrameworkInstalledForVersion(version) Then list.Add(version)
        Next
        Return list
    End Function

    Private Sub NewProjectList()
        Try
            Dim frm As New frmOpenOrCreateProjectGroup(True, True)
            frm.ShowDialog()
            ' A ProjectGroupId of 0 after the dialog closes means no group was chosen, and the
            ' current list is left as it is.
            If frm.ProjectGroupId = 0 Then Return
            LoadId(frm.ProjectGroupId)
            frm.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub OpenProjectList()
        Try
            ' Same flow as NewProjectList, differing only in the first constructor argument passed
            ' to the dialog.
            Dim frm As New frmOpenOrCreateProjectGroup(False, True)
            frm.ShowDialog()
            If frm.ProjectGroupId = 0 Then Return
            LoadId(frm.ProjectGroupId)
            frm.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub SaveProjectListAs()
        Try
            Dim newName As String = InputBox("Enter New Project List Name: ", "Enter New Name", "")
            If newName.Trim = "" Then Return
            ' Saving under the current list's own name does nothing. Saving under another list's
            ' name replaces that list once the user confirms.
            If GetProjectGroupNamed(newName) = ProjectGroupId Then Return
            If GetProjectGroupNamed(newName) <> 0 Then
                If MsgBox("Project List Name " & newName & " Already Exists.  Do you want to Overwrite it?",
                          MsgBoxStyle.YesNo, "Name Exists") = MsgBoxResult.No Then Return
                DeleteProjectGroup(GetProjectGroupNamed(newName))
            End If
            ' A new group row is created first, and then the current group's contents are copied
            ' into it. The form then switches to the copy, so later edits affect the new list and
            ' not the original.
            Dim newProjectGroupId As Int32 = InsertProjectGroup(newName)
            SaveProjectGroupAs(ProjectGroupId, newProjectGroupId)
            ProjectGroupId = newProjectGroupId
            m_Name = newName
            Text = "Project List - " & m_Name
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub RenameProjectList()
        Try
            Dim newName As String = InputBox("Enter New Project List Name: ", "Enter New Name", "")
            If newName.Trim = "" Then Return
            ' Renaming to the current name just rewrites it. Another group that already has the
            ' name is deleted after confirmation, so the rename never leaves two groups with the
            ' same name.
            If GetProjectGroupNamed(newName) <> 0 AndAlso GetProjectGroupNamed(newName) <> ProjectGroupId Then
                If MsgBox("Project List Name " & newName & " Already Exists.  Do you want to Overwrite it?",
                          MsgBoxStyle.YesNo, "Name Exists") = MsgBoxResult.No Then Return
                DeleteProjectGroup(GetProjectGroupNamed(newName))
            End If
            UpdateProjectGroupName(ProjectGroupId, newName)
            m_Name = newName
            SetTitle()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub DeleteProjectList()
        ' Deletes the current group from the database and closes the form, with no confirmation
        ' here.
        ModDatabaseCommon.DeleteProjectList(ProjectGroupId)
        Close()
    End Sub

    Private Sub RebuildSolutions()
        Try
            Dim devEnvPath As String = ApplicationSettings.DevEnvPath
            ' Keeps prompting until the path exists, and an empty answer cancels. The setting is
            ' saved only once the new path exists, because the recursive rebuild reads
            ' ApplicationSettings.DevEnvPath rather than this local.
            Do While Not File.Exists(devEnvPath)
                Dim newPath As String = InputBox("Please enter the correct path to the Visual Studio exe", "File Not Found", devEnvPath)
                If newPath = "" Then Return
                devEnvPath = newPath
                If File.Exists(devEnvPath) Then
                    ApplicationSettings.DevEnvPath = devEnvPath
                    ApplicationSettings.SaveSettings()
                End If
            Loop
            fbdProjects.ShowDialog()
            If fbdProjects.SelectedPath = "" Then Return
            MouseBusy()
            ' The counter is reset here because the recursive helper only increments it; the total
            ' covers every .sln found under the chosen folder.
            m_SolutionsBuilt = 0
            RebuildSolutionInFolder(fbdProjects.SelectedPath)
            sbpPathName.Text = CStr(m_SolutionsBuilt) & " Solutions Rebuilt"
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first: solutions in this folder are rebuilt before any subfolder is visited. Each path
    ''' in the command is quoted so spaces survive the command line.
    ''' </summary>
    Private Sub RebuildSolutionInFolder(folderName As String)
        Dim solutionFileName As String
        For Each solutionFileName In Directory.GetFiles(folderName, "*.sln")
            Dim command As String = """" & ApplicationSettings.DevEnvPath & """ """ & solutionFileName & """  /rebuild Debug"
            m_SolutionsBuilt += 1
            sbpPathName.Text = "Rebuilding Solution " & solutionFileName
            ' Wait=True runs each devenv rebuild hidden and one at a time, so the status bar text
            ' and the final count are only reached once every build has finished.
            Shell(command, AppWinStyle.Hide, True)
        Next
        For Each subFolderName As String In Directory.GetDirectories(folderName)
            RebuildSolutionInFolder(subFolderName)
        Next
    End Sub

    Private Sub RebuildVBProjects()
        Try
            Dim devEnvPath As String = ApplicationSettings.DevEnvPath
            Do While Not File.Exists(devEnvPath)
                Dim newPath As String = InputBox("Please enter the correct path to the Visual Studio exe", "File Not Found", devEnvPath)
                If newPath = "" Then Return
                devEnvPath = newPath
                If File.Exists(devEnvPath) Then
                    ApplicationSettings.DevEnvPath = devEnvPath
                    ApplicationSettings.SaveSettings()
                End If
            Loop
            fbdProjects.ShowDialog()
            If fbdProjects.SelectedPath = "" Then Return
            MouseBusy()
            ' Counts the .vbproj files found, which is the number of builds launched rather than
            ' builds completed.
            m_VBProjectsBuilt = 0
            RebuildVBProjectsInFolder(fbdProjects.SelectedPath)
            sbpPathName.Text = CStr(m_VBProjectsBuilt) & " VB.Net Projects Rebuilt"
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
            MouseNormal()
        End Try
    End Sub

    Private Sub RebuildVBProjectsInFolder(folderName As String)
        Dim projectFileName As String
        For Each projectFileName In Directory.GetFiles(folderName, "*.vbproj")
            Dim command As String = """" & ApplicationSettings.DevEnvPath & """ """ & projectFileName & """  /rebuild Debug"
            m_VBProjectsBuilt += 1
            sbpPathName.Text = "Rebuilding VB.Net Project " & projectFileName
            ' Unlike the solution rebuild, Wait=False starts each devenv and moves on at once, so
            ' several rebuilds can run at the same time and the final status appears before they
            ' finish.
            Shell(command, AppWinStyle.Hide, False)
        Next
        For Each subFolderName As String In Directory.GetDirectories(folderName)
            RebuildVBProjectsInFolder(subFolderName)
        Next
    End Sub

    Private Sub llRemoveSelectedProjects_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        RemoveSelectedProjects()

        ' Every handler that adds, removes, clears or re-sorts rows calls SetColors afterwards, so
        ' the list's colouring is reapplied after each change.
        lvProjects.SetColors()
    End Sub


    Private Sub llClearProjectList_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ClearList()
        lvProjects.SetColors()
    End Sub

    Private Sub frmMultipleProjects_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' The flag makes this run on the first activation only, when the form is already visible,
        ' so the menu check state is set before RunCommands executes.
        If _firstActivated = True Then
            _firstActivated = False
            mnuExcludeAssemblyTesting.Checked = ApplicationSettings.ExcludeAssemblyTesting
            RunCommands()
        End If
    End Sub

    Private Sub mnuProjectDetails_Click(sender As System.Object, e As System.EventArgs)
        OpenProjectDetails()
    End Sub

    Private Sub mnuOpenConvertedCSharpProject_Click(sender As System.Object, e As System.EventArgs)
        OpenTargetProject()
    End Sub

    Private Sub mnuOpenOriginalVBProject_Click(sender As System.Object, e As System.EventArgs)
        OpenVbProject()
    End Sub

    Private Sub mnuAdd_Project_Click(sender As System.Object, e As System.EventArgs)
        AddProject()
        lvProjects.SetColors()
    End Sub

    Private Sub mnuAddProjectsInFolderAndItsSubfolders_Click(sender As System.Object, e As System.EventArgs)
        AddProjectsInFolderRecursively()
        lvProjects.SetColors()
    End Sub

    Private Sub mnuAddProjectsFromASolution_Click(sender As System.Object, e As System.EventArgs)
        AddProjectsInSolution()
        lvProjects.SetColors()
    End Sub

    Private Sub mnuRemoveSelected_Projects_Click(sender As System.Object, e As System.EventArgs)
        RemoveSelectedProjects()
        lvProjects.SetColors()
    End Sub

    Private Sub mnuConvertedSelectedProjects_Click(sender As System.Object, e As System.EventArgs)
        ConvertSelectedProjects()
    End Sub

    Private Sub lvProjects_DoubleClick(sender As Object, e As System.EventArgs) Handles lvProjects.DoubleClick
        OpenProjectDetails()
    End Sub

    Private Sub mnuProjectListSummaryByProjectReport_Click(sender As System.Object, e As System.EventArgs)
        PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectName)
    End Sub

    Private Sub frmMultipleProjects_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Hides several menu items and buttons, and shows mnuCompileCSharpProjects, every time the
        ' form loads.
        mnuAddExistingProjectsContainingCompilerErrors.Visible = False
        mnuAddAllProjectsInDatabase.Visible = False
        sepFileUtility.Visible = False
        mnuCompileCSharpProjects.Visible = True
        UtilityToolStripMenuItem.Visible = False
        btnConvertMultipleComputers.Visible = False
        btnConvertErrors.Visible = False
        ' The C# compiler-error menu items get the icon for the csproj extension only when one is
        ' found; otherwise they keep their current image.
        Dim bmp As Bitmap = GetBitmapForExtension("csproj")
        If bmp IsNot Nothing Then
            CCompilerErrorsByErrorCodeToolStripMenuItem.Image = bmp
            CCompilerErrorsByProjectToolStripMenuItem.Image = bmp
        End If

        LoadProjectGroup(ProjectGroupId)
    End Sub

    Private Sub lvProjects_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvProjects.SelectedIndexChanged
        ' Shows the selected row's project file path, or clears the status bar when nothing is
        ' selected.
        sbpPathName.Text = SelectedProjectFileName()
    End Sub

    Private Sub mnuRebuildSolutions_Click(sender As Object, e As EventArgs)
        RebuildSolutions()
    End Sub

    Private Sub mnuRebuidVBProjects_Click(sender As Object, e As EventArgs)
        RebuildVBProjects()
    End Sub

    Private Sub lvProjects_ColumnSorted() Handles lvProjects.ColumnSorted
        lvProjects.SetColors()
    End Sub


    Private Sub lvProjects_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles lvProjects.ItemDrag
        Try
            ' sender is used late-bound here, so this relies on it being the ListView that raised
            ' the event.
            Dim myItem As ListViewItem
            ' Construct ListViewItem array
            Dim myItems(sender.SelectedItems.Count - 1) As ListViewItem
            ' Copy selected items into array
            Dim i As Int32 = 0
            For Each myItem In sender.SelectedItems
                myItems(i) = myItem
                i = i + 1
            Next
            ' Start drag'n'drop operation containing listview items in "Copy" mode
            sender.DoDragDrop(New DataObject("System.Windows.Forms.ListViewItem()", myItems), DragDropEffects.Copy)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub lvProjects_DragEnter(sender As Object, e As DragEventArgs) Handles lvProjects.DragEnter
        Try
            ' Accepts list items dragged from a project list, or files dropped from the shell as a
            ' file drop. Everything else is refused.
            If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") OrElse
               e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


End Class
