' Provides the multiple-projects form's menu and keyboard actions: setting the Visual Studio
' version on selected rows, compiling selected projects as VB or C#, adding projects found by
' database queries, copying selected projects into a test suite group, adding comments, and
' filtering the list by conversion status or Visual Studio version. Each list row carries its
' project id as an integer in its Tag, and most handlers loop over lvProjects.SelectedItems and
' use that id to update the database and the row's cells together. Compilation runs in two passes
' around the modal frmCompileProjects dialog, which runs the collected processes and returns
' results keyed by project id. The filters work by setting value lists and active flags first and
' then calling LoadProjectGroup to rebuild the list for ProjectGroupId.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO
Imports vbtocs.ModDatabase
Imports VBExtractLib

Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses where CompileSelectedProjects gets the project file to build and which result column
    ''' it fills in.
    ''' </summary>
    Private Enum ProjectLanguageEnum
        VB
        CSharp
    End Enum

    ' Set the Visual Studio version on the selected projects
    Private Sub SetSelectedProjects(ByVal version As VisualStudioVersionEnum)
        ' The row's Tag holds the project id, and column 2 holds the version text that the compile
        ' code later reads back with VisualStudioVersionFromString.
        Dim item As ListViewItem
        Try
            Call MouseBusy()
            ' BeginUpdate and EndUpdate bracket the loop so the list is not redrawn once per
            ' changed row.
            lvProjects.BeginUpdate()
            For Each item In lvProjects.SelectedItems
                sbpPathName.Text = "Updating Project Versions"
                ' The database is written before the cell, so the visible version text changes
                ' only for rows whose stored version was updated.
                UpdateProjectVisualStudioVersion(CInt(item.Tag), version)
                item.SubItems(2).Text = VisualStudioVersionToString(version)
            Next
            lvProjects.EndUpdate()
            lvProjects.Refresh()
            ' Counts are recalculated after all rows change, since version values can affect what
            ' CountProjects reports.
            CountProjects()
            ' The selection is not changed by the loop, so this count equals the number of rows
            ' updated.
            sbpPathName.Text = "Updated " & lvProjects.SelectedItems.Count & " Visual Basic Project Versions"

            Call MouseNormal()

        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub
    Private Sub mnuCompileVBProjects_Click(ByVal sender As System.Object,
                ByVal e As System.EventArgs) Handles mnuCompileVBProjects.Click
        CompileSelectedProjects(ProjectLanguageEnum.VB)
    End Sub
    ''' <summary>
    ''' Works in two passes. The first pass builds a compile process for each selected row and marks
    ''' rows with no matching Visual Studio install. The processes then go to frmCompileProjects,
    ''' and ShowDialog blocks until that dialog closes. The second pass reads the dialog's
    ''' CompilerResults by project id and fills the VB or C# result column. The status line total
    ''' always equals successes plus failures plus not-compiled, because rows that were not
    ''' installed are counted as failures. For example, with 5 selected, 1 not installed, 3
    ''' succeeded and 1 missing from the results, it shows 5, 3, 1 and 1.
    ''' </summary>
    Private Sub CompileSelectedProjects(ByVal Language As ProjectLanguageEnum)
        Dim Item As ListViewItem
        Dim FileName As String
        Dim Version As VisualStudioVersionEnum
        Dim OutputPath As String
        Dim iCount As Integer
        Dim iSuccesses As Integer
        Dim iFails As Integer
        Dim iNotCompiled As Integer
        Dim Process As Process
        Dim ProcessList As List(Of Process)
        Dim NotInstalledIds As New List(Of Integer)
        Dim fMultipleProjects As frmCompileProjects

        Try
            Call MouseBusy()
            sbpPathName.Text = "Compiling Projects"

            ' The counters are local and reset on each call, so the status line describes only
            ' this run.
            iCount = 0
            iSuccesses = 0
            iFails = 0
            iNotCompiled = 0
            ProcessList = New List(Of Process)

            For Each Item In lvProjects.SelectedItems
                iCount += 1
                ' VB builds the source project file shown in column 9, and C# builds the converted
                ' target project looked up by id.
                If Language = ProjectLanguageEnum.VB Then
                    FileName = Item.SubItems(9).Text
                Else
                    FileName = ModDatabase.GetTargetProjectName(CInt(Item.Tag))
                End If

                ' An Undetermined version in column 2 falls back to reading the version from the
                ' project file itself.
                Version = VisualStudioVersionFromString(Item.SubItems(2).Text)
                If Version = VisualStudioVersionEnum.Undetermined Then
                    Version = ProjectFileVersion(FileName)
                End If
                ' Cleared before each call so the path from an earlier row is not carried into the
                ' next project.
                OutputPath = ""
                ' Builds with the "DEBUG" configuration into the project's target directory; a
                ' Nothing result means no process could be created for that version.
                Process = CreateProjectCompileProcess(FileName, Version, CInt(Item.Tag), GetTargetDirectory(CInt(Item.Tag)), OutputPath, "DEBUG")
                If Process Is Nothing Then
                    ' appropriate version of VS not installed
                    Item.Text = "Visual Studio " & Item.SubItems(2).Text & " not installed"
                    ' Recording the id lets the second pass skip this row, so its "not installed"
                    ' text and salmon colour stay and it is not counted twice.
                    NotInstalledIds.Add(CInt(Item.Tag))
                    Item.BackColor = Color.Salmon
                    iFails += 1
                Else
                    ' Lets the form repaint between rows while processes are being created for a
                    ' long selection.
                    Application.DoEvents()
                    ProcessList.Add(Process)
                End If
            Next
            ' The dialog is modal, so CompilerResults is complete before the second pass reads it.
            fMultipleProjects = New frmCompileProjects(False)
            fMultipleProjects.ProcessList = ProcessList
            fMultipleProjects.ShowDialog()
            Dim colIndex As Integer = 0
            If Language = ProjectLanguageEnum.VB Then
                ' The column is made visible at a fixed width, because it shows the results
                ' written below.
                chVBCompile.Width = 80
                colIndex = VBCOMPILE_COLINDEX
            Else
                chCSharpCompile.Width = 80
                colIndex = CSHARPCOMPILE_COLINDEX
            End If
            For Each Item In lvProjects.SelectedItems
                Dim result As CompileResult
                ' These rows were already counted as failures in the first pass.
                If NotInstalledIds.Contains(CInt(Item.Tag)) Then Continue For
                If fMultipleProjects.CompilerResults.ContainsKey(CInt(Item.Tag)) Then
                    result = fMultipleProjects.CompilerResults(CInt(Item.Tag))
                Else
                    result = CompileResult.Not_Compiled
                End If
                Select Case result
                    Case CompileResult.Success
                        Item.SubItems(colIndex).Text = "Succeeded"
                        iSuccesses += 1
                        Item.BackColor = Color.White
                    Case CompileResult.Fail
                        Item.SubItems(colIndex).Text = "Failed"
                        iFails += 1
                        Item.BackColor = Color.Salmon
                    Case Else
                        Item.SubItems(colIndex).Text = "Not Compiled"
                        iNotCompiled += 1
                        Item.BackColor = Color.Yellow
                End Select
            Next
            sbpPathName.Text = String.Format("{0} compiled, {1} successful, {2} unsuccessful, {3} not compiled, elapsed time: {4}", iCount, iSuccesses, iFails, iNotCompiled,
                fMultipleProjects.ElapsedTimeString)
            Call MouseNormal()
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the comma-separated codes into quoted C# error numbers and adds the names of matching
    ''' projects. "CS" is removed, each part is padded to four digits and "CS" is put back, so
    ''' "CS168,219" becomes 'CS0168','CS0219' after SqlString quoting. The query keeps distinct
    ''' project names that have any of those errors and belong to project group id 2. The names are
    ''' then passed to AddProjects.
    ''' </summary>
    Private Sub mnuAddExistingProjectsContainingCompilerErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddExistingProjectsContainingCompilerErrors.Click
        Try
            Dim sErrors As String
            Dim errors As String()
            Dim sProjects As String
            Dim sSql As String
            Dim Projects As List(Of String)

            sErrors = InputBox("Add projects in Complete Test Suite containing the following C# compiler errors, separated by commas", "Enter Compiler Error Numbers")
            ' Return leaves the list unchanged when the reply is blank.
            If sErrors.Trim = "" Then Return

            sErrors = Replace(sErrors, "CS", "")
            errors = Split(sErrors, ",")
            For i As Integer = 0 To errors.Length - 1
                ' Strings.Right on "000" plus the code keeps only the last four characters, so "8"
                ' becomes "0008" and "1234" stays "1234".
                errors(i) = SqlString("CS" & Strings.Right("000" & errors(i), 4))
            Next
            sErrors = Join(errors, ",")

            ' DISTINCT stops a project with several matching errors from being added more than
            ' once.
            sProjects = "SELECT DISTINCT Project.Name FROM Project INNER JOIN CompilerError ON Project.Id = CompilerError.ProjectId WHERE CompilerError.ErrorNumber in (" & sErrors & ") and ProjectId in (select ProjectId from ProjectGroupProject where ProjectGroupId=2)"
            Projects = New List(Of String)
            For Each s As DataRow In ExecSqlReturnDataRows(sProjects)
                Projects.Add(CStr(s(0)))
            Next
            AddProjects(Projects.ToArray)
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    Private Sub mnuCompileCSharpProjects_Click(ByVal sender As System.Object,
                ByVal e As System.EventArgs) Handles mnuCompileCSharpProjects.Click
        CompileSelectedProjects(ProjectLanguageEnum.CSharp)
    End Sub
    Private Sub mnuAllIssuesByProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllIssuesByProject.Click
        PrintGroupAllIssues(ProjectGroupId, GroupAllIssuesReportType.ByProjectName)
    End Sub

    Private Sub mnuAllIssuesBySeverity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllIssuesBySeverity.Click
        PrintGroupAllIssues(ProjectGroupId, GroupAllIssuesReportType.BySeverity)
    End Sub

    ''' <summary>
    ''' Adds every project name in the Project table, whatever its group or error state.
    ''' </summary>
    Private Sub mnuAddAllProjectsInDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddAllProjectsInDatabase.Click
        Dim Projects As List(Of String)

        Try
            ' get all projects in database, not restricted to projects having compilation errors 
            Projects = New List(Of String)
            For Each s As DataRow In ExecSqlReturnDataRows("select name from project")
                Projects.Add(CStr(s(0)))
            Next
            AddProjects(Projects.ToArray)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the current group name and the column 9 text of every row in the list, not only the
    ''' selected rows. The form opens modeless, so this handler returns at once.
    ''' </summary>
    Private Sub ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtractIntoNewProjectGroupcustomCriteriaToolStripMenuItem.Click
        Try
            Dim f As New frmExtractIntoNewProjectGroup
            f.SourceProjectGroupName = m_Name
            For Each Item As ListViewItem In lvProjects.Items
                f.ProjectNames.Add(Item.SubItems(9).Text)
            Next
            f.Show()
        Catch ex As Exception
            Call HandleException(ex)
        End Try
    End Sub

    Private Sub ConversionOptionsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConversionOptionsToolStripMenuItem1.Click
        Call modVbtocs.ChangeConversionOptions()

    End Sub

    ''' <summary>
    ''' Needs SQL Server. After the modal conversion dialog closes, the group is reloaded so the
    ''' list shows the results it stored.
    ''' </summary>
    Private Sub btnConvertMultipleComputers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertMultipleComputers.Click

        Dim f As frmMultiComputerConversion

        If Not ApplicationSettings.IsSqlServer Then
            MsgBox("Error - must be using SQL Server")
            Return
        End If

        f = New frmMultiComputerConversion(ProjectGroupId, GetProjectGroupName(ProjectGroupId))
        f.ShowDialog()
        LoadProjectGroup(ProjectGroupId)

    End Sub

    ''' <summary>
    ''' For each selected project, finds the folder below a "Projects" or "Visual Studio Projects"
    ''' path component and treats it as the project root. It then adds the project to the "Complete
    ''' Test Suite" group under a c:\testcode path and copies the root folder there. For example,
    ''' with "C:\Work\Projects\Foo\Sub\Foo.vbproj", iVSP is 2 and the root is
    ''' "C:\Work\Projects\Foo". The new directory is "c:\testcode\&lt;version text&gt;\Foo" and the
    ''' stored path is that directory plus "\Sub\Foo.vbproj". Rows whose project data is missing are
    ''' skipped.
    ''' </summary>
    Private Sub MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeSelectedProjectsPartOfTestSuiteToolStripMenuItem.Click
        Dim TestSuiteGroupId As Integer
        Dim ProjectId As Integer
        Dim VSVersion As String
        Dim projectData As DataRowCollection
        Dim nameWithoutDirectory As String
        Dim projectName As String
        Dim iAdd As Integer
        Dim iAlreadyExists As Integer

        Dim projectDirectory As String
        Dim relativePath As String
        Dim targetProjectName As String

        Try
            ' A result of 0 means no group has that name, so nothing is added.
            TestSuiteGroupId = GetProjectGroupNamed("Complete Test Suite")
            If TestSuiteGroupId = 0 Then
                MsgBox("Error - Test Suite group not found")
                Return
            End If
            iAdd = 0
            iAlreadyExists = 0
            For Each li As ListViewItem In lvProjects.SelectedItems
                ProjectId = CInt(li.Tag)
                VSVersion = li.SubItems(2).Text
                projectData = GetProjectData(ProjectId)
                If Not projectData Is Nothing AndAlso
                    projectData.Count > 0 Then
                    With projectData(0)
                        nameWithoutDirectory = CStr(.Item("NameWithoutDirectory"))
                        projectName = CStr(.Item("Name"))
                        ' the project file must be in a Visual Studio Projects directory
                        Dim components As String() = Split(projectName, "\")
                        Dim iVSP As Integer = 0
                        ' Only the first matching component counts, and the match is
                        ' case-insensitive because both sides are upper-cased.
                        For i As Integer = 0 To components.Length - 1
                            If components(i).ToUpper = "PROJECTS" OrElse
                                components(i).ToUpper = "VISUAL STUDIO PROJECTS" Then
                                iVSP = i
                                Exit For
                            End If
                        Next

                        Dim IsDownload As Boolean
                        IsDownload = False
                        ' iVSP stays 0 when no component matched, because index 0 is the drive.
                        ' Such projects are handled only if they sit under D:\Downloads; any
                        ' others are skipped without being counted.
                        If iVSP = 0 Then
                            ' this is a downloaded project
                            ' only procedd if the project name starts with "d:\Downloads"
                            If Not projectName.ToUpper Like "D:\DOWNLOADS\*" Then
                                Continue For
                            End If
                            ' For "D:\Downloads\Bar\x.vbproj", components(2) is "Bar", so the root
                            ' is "D:\Downloads\Bar" and the directory is
                            ' "C:\testcode\Downloads\Bar".
                            ReDim Preserve components(2)
                            projectDirectory = "C:\testcode\Downloads\" & components(2)
                            IsDownload = True
                        Else
                            ' ReDim Preserve cuts the path after the root folder, so the Join
                            ' below rebuilds the root path and Mid can take the rest.
                            ReDim Preserve components(iVSP + 1)
                            projectDirectory = "c:\testcode\" & VSVersion & "\" & components(iVSP + 1)
                        End If
                        targetProjectName = Join(components, "\")
                        ' Adding 2 to the root length skips the root and its following backslash,
                        ' leaving the path inside the project folder.
                        relativePath = projectDirectory & "\" & Mid(projectName, Len(targetProjectName) + 2)
                        ' A project already in the group with this path and version is only
                        ' counted, so running this twice adds nothing new.
                        If GetProjectGroupProject(TestSuiteGroupId, relativePath, VisualStudioVersionFromString(VSVersion)) Is Nothing Then
                            ' insert a project group project
                            InsertProjectGroupProject(TestSuiteGroupId, relativePath)
                            iAdd += 1
                            ' copy the project directory to testcode if it doesn't exist there already
                            If Not IsDownload OrElse (IsDownload AndAlso Not Directory.Exists(projectDirectory)) Then
                                Try
                                    My.Computer.FileSystem.CopyDirectory(targetProjectName, projectDirectory, True)
                                Catch ex1 As Exception
                                    MsgBox("Error copying directory " & targetProjectName & " to " & projectDirectory)
                                End Try
                            End If
                        Else
                            iAlreadyExists += 1
                        End If
                    End With
                End If
            Next
            MsgBox(String.Format("{0} added, {1} already existed", iAdd, iAlreadyExists))
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Enter opens the project details. A letter selects the next row whose column 1 text starts
    ''' with that letter, ignoring case. The search runs from just after the current selection to
    ''' the end of the list, then wraps to the start. Setting KeyChar to NullChar when a match is
    ''' found stops the ListView from running its own keyboard search on the same key.
    ''' </summary>
    Private Sub lvProjects_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lvProjects.KeyPress
        Dim c As Char

        c = e.KeyChar
        If c = ControlChars.Cr Then
            OpenProjectDetails()
        End If
        If Char.IsLetter(c) Then
            ' go to first item beginning with character, or with next character(s)
            Dim sFind As String = c.ToString.ToUpper
            Dim startIndex As Integer
            If lvProjects.SelectedIndices.Count > 0 Then
                ' Only the first selected index is used, so with several rows selected the search
                ' starts after the topmost one.
                startIndex = lvProjects.SelectedIndices(0) + 1
            Else
                startIndex = 0
            End If
            For i As Integer = startIndex To lvProjects.Items.Count - 1
                Dim liFind As ListViewItem = lvProjects.Items(i)
                If liFind.SubItems(1).Text.ToUpper.Substring(0, 1) = sFind Then
                    liFind.EnsureVisible()
                    lvProjects.UnselectAll()
                    liFind.Selected = True
                    e.KeyChar = ControlChars.NullChar
                    Return
                End If
            Next
            ' The wrapped pass ends at the current selection, so if that row is the only match it
            ' stays selected.
            For i As Integer = 0 To startIndex - 1
                Dim liFind As ListViewItem = lvProjects.Items(i)
                If liFind.SubItems(1).Text.ToUpper.Substring(0, 1) = sFind Then
                    liFind.EnsureVisible()
                    lvProjects.UnselectAll()
                    liFind.Selected = True
                    e.KeyChar = ControlChars.NullChar
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub CompilerErrorCodesInListToolStripMenuItem_Click(ByVal sender As Object,
            ByVal e As System.EventArgs) Handles CompilerErrorCodesInListToolStripMenuItem.Click
        Dim f As frmCompileErrorsForGroup

        Try
            f = New frmCompileErrorsForGroup(ProjectGroupId)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Each call removes at most one command from the queue. Only "CONVERT_ALL" starts an action;
    ''' any other name is removed and ignored.
    ''' </summary>
    Private Sub RunCommands()
        Dim Command As String

        If Commands.Count = 0 Then
            ' do nothing
        Else
            ' run next command in queue. )Command is removed from the queue
            Command = Commands.Dequeue.Name
            Select Case Command
                Case "CONVERT_ALL"
                    ConvertProjects()
            End Select
        End If
    End Sub

    Private Sub mnu2012_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2012.Click
        SetSelectedProjects2012()
    End Sub

    ''' <summary>
    ''' These wrappers are shared by both the mnu20xx and the mnuSet20xx menu handlers.
    ''' </summary>
    Private Sub SetSelectedProjects2012()
        SetSelectedProjects(VisualStudioVersionEnum.VS2012)
    End Sub
    Private Sub SetSelectedProjects2013()
        SetSelectedProjects(VisualStudioVersionEnum.VS2013)
    End Sub
    Private Sub SetSelectedProjects2015()
        SetSelectedProjects(VisualStudioVersionEnum.VS2015)
    End Sub
    Private Sub SetSelectedProjects2017()
        SetSelectedProjects(VisualStudioVersionEnum.VS2017)
    End Sub
    Private Sub SetSelectedProjects2019()
        SetSelectedProjects(VisualStudioVersionEnum.VS2019)
    End Sub

    Private Sub CompilerErrorTextsInListToolStripMenuItem_Click(ByVal sender As Object,
            ByVal e As System.EventArgs) Handles CompilerErrorTextsInListToolStripMenuItem.Click

        Dim f As frmCompilerErrorTextForGroup

        Try
            f = New frmCompilerErrorTextForGroup(ProjectGroupId)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub btnConvertErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvertErrors.Click

        Try
            ' Converts only the projects that ProjectsWithErrors returns.
            ConvertProjects(ProjectsWithErrors())
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub mnu2013_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2013.Click
        SetSelectedProjects2013()
    End Sub
    Private Sub mnuVBCompilerErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVBCompilerErrors.Click


        Try
            Dim f As New frmVBErrors(ProjectGroupId)
            f.Show()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub AddCommentToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCommentToolStripMenuItem1.Click
        AddComment()
    End Sub

    Private Sub AddCommentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCommentToolStripMenuItem.Click
        AddComment()
    End Sub

    ''' <summary>
    ''' Starts from the stored comment of the project returned by SelectedProjectId, then writes the
    ''' entered text to column 13 and the database for every selected row. The row for the id that
    ''' supplied the default is itself in the selection, so it is updated too.
    ''' </summary>
    Private Sub AddComment()
        Dim Row As Hashtable
        Dim Comment As String

        Try
            ' An id of 0 means no project is selected.
            If SelectedProjectId() = 0 Then Return
            Row = ModOleDb.GetRow("Project", SelectedProjectId)
            ' The Comment column can be DBNull, which cannot be used as the InputBox default text.
            If IsDBNull(Row("Comment")) Then
                Comment = ""
            Else
                Comment = Row("Comment")
            End If
            Comment = InputBox("Enter Comment:", "Enter Project Comment", Comment)
            ' insert the comment in each of the selected projects (if a project is already selected, it should be part of the selected projects)
            For Each li As ListViewItem In lvProjects.SelectedItems

                If Not li Is Nothing Then
                    li.SubItems(13).Text = Comment
                    Dim projectId = CInt(li.Tag)
                    ' SqlString quotes the comment text before it is placed into the update
                    ' statement.
                    ModOleDb.ExecSql("update Project set Comment=" & SqlString(Comment) & " where Id = " & projectId)
                End If
            Next li

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    Private Sub mnuExcludeAssemblyTesting_Click(sender As Object, e As EventArgs) Handles mnuExcludeAssemblyTesting.Click

        Try
            ' The menu item's checked state is saved to the settings as soon as it changes.
            ApplicationSettings.ExcludeAssemblyTesting = mnuExcludeAssemblyTesting.Checked
            ApplicationSettings.SaveSettings()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub mnu2015_Click(sender As Object, e As EventArgs) Handles mnu2015.Click
        SetSelectedProjects2015()
    End Sub

    Private Sub mnu2017_Click(sender As Object, e As EventArgs) Handles mnu2017.Click
        SetSelectedProjects2017()
    End Sub

    Private Sub mnu2019_Click(sender As Object, e As EventArgs) Handles mnu2019.Click
        SetSelectedProjects2019()
    End Sub

    Private Sub mnuSet2012_Click(sender As Object, e As EventArgs) Handles mnuSet2012.Click
        SetSelectedProjects2012()
    End Sub

    Private Sub mnuSet2013_Click(sender As Object, e As EventArgs) Handles mnuSet2013.Click
        SetSelectedProjects2013()
    End Sub

    Private Sub mnuSet2015_Click(sender As Object, e As EventArgs) Handles mnuSet2015.Click
        SetSelectedProjects2015()
    End Sub

    Private Sub mnuSet2017_Click(sender As Object, e As EventArgs) Handles mnuSet2017.Click
        SetSelectedProjects2017()
    End Sub

    Private Sub mnuSet2019_Click(sender As Object, e As EventArgs) Handles mnuSet2019.Click
        SetSelectedProjects2019()
    End Sub

    Private Sub mnuFilterByConversionStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuFilterByConversionStatusToolStripMenuItem.Click
        FilterByConversionStatus()

    End Sub

    Private Sub MnuFilterByVSVersionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuFilterByVSVersionToolStripMenuItem.Click
        FilterByVSVersion()

    End Sub

    Private Sub MnuClearAllFilters_Click(sender As Object, e As EventArgs) Handles mnuClearAllFilters.Click
        ClearAllFilters()
    End Sub

    ''' <summary>
    ''' The dialog gets a title, the distinct ps.Description values in the group and the currently
    ''' chosen values. Its result is read from the shared FilterAction and SelectedValues members of
    ''' frmFilterColumn. The flag and value list are set before LoadProjectGroup so the reload uses
    ''' the new filter, and the header icon shows whether a filter is active. Any other action, such
    ''' as a cancel, leaves the filter and the list as they were.
    ''' </summary>
    Private Sub FilterByConversionStatus()
        Dim f As New frmFilterColumn("Conversion Status", ProjectColumnValues(ProjectGroupId, "ps.Description"), ConversionStatusValues)
        f.ShowDialog()
        Select Case frmFilterColumn.FilterAction
            Case FilterActionEnum.OK
                ConversionStatusFilterActive = True
                ConversionStatusValues = frmFilterColumn.SelectedValues
                LoadProjectGroup(ProjectGroupId)
                chStatus.ImageIndex = FILTER_IMAGE_INDEX
                chStatus.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            Case FilterActionEnum.DeleteFilter
                ConversionStatusValues = New List(Of String)
                ConversionStatusFilterActive = False
                LoadProjectGroup(ProjectGroupId)
                chStatus.ImageIndex = -1
                chStatus.TextAlign = HorizontalAlignment.Left
                chStatus.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            Case Else
                ' do nothing
        End Select
    End Sub

    Private Sub FilterByVSVersion()
        ' Works like the conversion status filter, but on the p.VSVersion column with its own
        ' flag, value list and header.
        Dim f As New frmFilterColumn("VS Version", ProjectColumnValues(ProjectGroupId, "p.VSVersion"), VSVersionValues)
        f.ShowDialog()
        Select Case frmFilterColumn.FilterAction
            Case FilterActionEnum.OK
                VSVersionFilterActive = True
                VSVersionValues = frmFilterColumn.SelectedValues
                LoadProjectGroup(ProjectGroupId)
                chVersion.ImageIndex = FILTER_IMAGE_INDEX
                chVersion.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)

            Case FilterActionEnum.DeleteFilter
                VSVersionValues = New List(Of String)
                VSVersionFilterActive = False
                LoadProjectGroup(ProjectGroupId)
                chVersion.ImageIndex = -1
                chVersion.TextAlign = HorizontalAlignment.Left
                chVersion.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)
            Case Else
                ' do nothing
        End Select

    End Sub

    ''' <summary>
    ''' Clears both filters and their header icons. The list is reloaded after each filter is reset,
    ''' and the final reload uses neither filter.
    ''' </summary>
    Private Sub ClearAllFilters()

        ConversionStatusValues = New List(Of String)
        ConversionStatusFilterActive = False
        LoadProjectGroup(ProjectGroupId)
        chStatus.ImageIndex = -1
        chStatus.TextAlign = HorizontalAlignment.Left
        chStatus.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)

        VSVersionValues = New List(Of String)
        VSVersionFilterActive = False
        LoadProjectGroup(ProjectGroupId)
        chVersion.ImageIndex = -1
        chVersion.TextAlign = HorizontalAlignment.Left
        chVersion.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize)

    End Sub
End Class
