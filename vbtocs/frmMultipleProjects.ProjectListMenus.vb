' Event handlers for the project list on the multiple-projects form. They cover adding projects by
' drag and drop, importing and exporting a plain-text list of project paths, menu and button items
' that call shared helpers, reports for the current group, and bulk edits such as removing
' projects by path text or setting a Visual Studio version. Column 9 of each list item holds the
' project file path and the item's Tag holds its integer project id, and the handlers use these
' two values to move between the list view, the database helpers and the file system. Handlers
' that change which projects are listed call lvProjects.SetColors afterwards, and dialogs that can
' change stored data are followed by a reload or path refresh only when they report a change.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Collections.Generic


Partial Public Class frmMultipleProjects
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Accepts two drag formats and gathers both into one list of .vbproj paths, which is passed to
    ''' AddProjects in a single call. Items dragged from a list view carry their path in column 9.
    ''' Files dropped from Explorer are expanded: folders are searched, solutions are opened for
    ''' their VB projects, .vbproj files are taken as they are, and anything else is reported and
    ''' skipped.
    ''' </summary>
    Private Sub lvProjects_DragDrop(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs) Handles lvProjects.DragDrop
        Try

            ' Paths from every branch are collected here, so AddProjects and SetColors run once
            ' per drop rather than once per file.
            Dim DragProjects = New ArrayList
            If eventArgs.Data.GetDataPresent("System.Windows.Forms.ListViewItem()") Then

                ' The drag data arrives as an object array, so each element is cast back to
                ' ListViewItem to reach the path in column 9.
                Dim itemz As Object() = CType(eventArgs.Data.GetData("System.Windows.Forms.ListViewItem()"), Object())
                For i As Integer = 0 To itemz.Length - 1
                    Dim ProjectFileName = CType(itemz(i), ListViewItem).SubItems(9).Text
                    DragProjects.Add(ProjectFileName)
                Next

            ElseIf eventArgs.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' FileDrop data is a string array of full paths, and one drop can mix folders and
                ' files. Each entry is handled on its own, so an unsupported or missing entry only
                ' produces a message while the other entries are still collected.
                For Each FileName As String In eventArgs.Data.GetData(DataFormats.FileDrop)
                    ' A dropped folder contributes every .vbproj beneath it at any depth; .sln
                    ' files inside the folder are not opened on this path.
                    If IO.Directory.Exists(FileName) Then
                        'file is for existing directory
                        Dim Projects = IO.Directory.GetFiles(FileName, "*.vbproj", System.IO.SearchOption.AllDirectories)
                        For Each ProjectFileName In Projects
                            DragProjects.Add(ProjectFileName)
                        Next
                    ElseIf File.Exists(FileName) Then
                        ' The name is upper-cased before the Like test, so the extension check
                        ' ignores case. For example, "App.VbProj" becomes "APP.VBPROJ" and matches
                        ' "*.VBPROJ".
                        If Not ((FileName.ToUpper Like "*.VBPROJ") OrElse (FileName.ToUpper Like "*.SLN")) Then
                            MsgBox("Only VB project files (.vbproj) and solution files (.sln) can be dragged onto list.", MsgBoxStyle.Exclamation, "Not VB Project File")
                        Else ' If is a solution then add all project files in solution (unless they don't exist)
                            If FileName.ToUpper Like "*.SLN" Then
                                ' Only solution entries whose project files exist on disk are
                                ' kept, so a solution that lists a moved project still adds its
                                ' other projects without a message.
                                Dim Sol As New SolutionFile(FileName)
                                For Each ProjectFileName As String In Sol.VBProjectFileNames
                                    If IO.File.Exists(ProjectFileName) Then
                                        DragProjects.Add(ProjectFileName)
                                    End If
                                Next
                            Else 'is a vbproj file'
                                DragProjects.Add(FileName)
                            End If
                        End If
                    Else
                        ' Reached when the dropped path is neither an existing folder nor an
                        ' existing file.
                        MsgBox(FileName & " not found.", MsgBoxStyle.Exclamation, "File Not Found")
                    End If

                Next
            End If
            ' The whole batch goes to AddProjects at once; a drop in which nothing was recognised
            ' still reaches it with an empty array.
            AddProjects(DragProjects.ToArray)
            lvProjects.SetColors()
            ' The number shown is the count of paths collected here, not AddProjects' return
            ' value, which is what ImportProjectList reports.
            sbpPathName.Text = "Added " & CStr(DragProjects.Count) & " projects"
        Catch ex As Exception
            ' Any exception, such as an unreadable folder during the recursive search, ends the
            ' whole drop before AddProjects is reached.
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads a text file of project paths chosen by the user and adds them to the current list,
    ''' then shows how many AddProjects reports as added. Cancelling the dialog leaves the list
    ''' untouched.
    ''' </summary>
    Private Sub ImportProjectList()
        Try
            If OpenFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            Dim i As IO.StreamReader
            i = New StreamReader(OpenFileDialog1.FileName)
            ' The file is split on carriage returns and line feeds, so CrLf endings (Windows) and
            ' Lf endings (what ExportProjectList writes elsewhere) both work; the empty entries
            ' between Cr and Lf are skipped by AddProjects.
            Dim Lines = i.ReadToEnd.Split(ControlChars.Cr, ControlChars.Lf)
            ' The reader is closed before AddProjects runs, so the file is not held open while the
            ' projects are added.
            i.Close()
            Dim NbrAdded = AddProjects(Lines)
            sbpPathName.Text = "Imported " & CStr(NbrAdded) & " projects"
        Catch ex As Exception
            ' Failures here show the exception message in a box titled for importing, rather than
            ' going through HandleException.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Importing List")
        End Try
    End Sub
    ''' <summary>
    ''' Writes column 9 of every list item, in display order and one path per line, giving a file
    ''' that ImportProjectList can read back. Cancelling the dialog writes nothing. A chosen file
    ''' that already exists is overwritten, because the StreamWriter is opened without append.
    ''' </summary>
    Private Sub ExportProjectList()
        Try
            If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            Dim OutFile = New StreamWriter(SaveFileDialog1.FileName)
            For Each I As ListViewItem In Me.lvProjects.Items
                Dim ProjectFileName = I.SubItems(9).Text
                OutFile.WriteLine(ProjectFileName)
            Next
            ' Closing the writer flushes the buffered lines to disk.
            OutFile.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Exporting List")
        End Try
    End Sub


    Private Sub btnAddProjectToList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAddProjectToList.Click
    End Sub

    ''' <summary>
    ''' The menu and button handlers from here on call shared helpers. Those that change which
    ''' projects are listed then call lvProjects.SetColors.
    ''' </summary>
    Private Sub mnuAddProjectToList_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddProjectToList.Click
        Call AddProject()
        lvProjects.SetColors()
    End Sub

    Private Sub mnuAddProjects_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddProjects.Click
        Call AddProjectsInFolderOnly()
        lvProjects.SetColors()

    End Sub



    Private Sub mnuAddProjectsInFolderAndSubfolders_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddProjectsInFolderAndSubfolders.Click
        Call AddProjectsInFolderRecursively()
        lvProjects.SetColors()

    End Sub

    Private Sub mnuAddProjectsInASolution_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddProjectsInASolution.Click
        AddProjectsInSolution()
        lvProjects.SetColors()
    End Sub


    ''' <summary>
    ''' Buttons and menu items for converting, opening and inspecting projects call the same
    ''' helpers, so the behaviour is the same whichever control the user picks.
    ''' </summary>
    Private Sub btnConvertAllProjects_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnConvertAllProjects.Click
        ConvertProjects()
    End Sub

    Private Sub btnConvertSelectedProjects_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnConvertSelectedProjects.Click
        ConvertSelectedProjects()
    End Sub

    Private Sub btnProjectDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnProjectDetails.Click
        OpenProjectDetails()
    End Sub

    Private Sub btnOpenCSharpProject_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOpenCSharpProject.Click
        OpenTargetProject()
    End Sub

    Private Sub btnOpenVBProject_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOpenVBProject.Click
        OpenVbProject()
    End Sub

    ''' <summary>
    ''' These commands act on the project list as a whole; of them, only deletion is followed by
    ''' SetColors here.
    ''' </summary>
    Private Sub NewProjectListToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NewProjectListToolStripMenuItem.Click
        NewProjectList()
    End Sub

    Private Sub OpenProjectListToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenProjectListToolStripMenuItem.Click
        Call OpenProjectList()
    End Sub

    Private Sub SaveProjectListAsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveProjectListAsToolStripMenuItem.Click
        SaveProjectListAs()
    End Sub

    Private Sub RenameProjectListToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RenameProjectListToolStripMenuItem.Click
        RenameProjectList()
    End Sub
    Private Sub DeleteThisProjectListToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DeleteThisProjectListToolStripMenuItem.Click
        DeleteProjectList()
        lvProjects.SetColors()
    End Sub
    Private Sub ImportProjectListFromFileToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportProjectListFromFileToolStripMenuItem.Click
        ImportProjectList()
    End Sub
    Private Sub ExportProjectListToFileToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportProjectListToFileToolStripMenuItem.Click
        ExportProjectList()
    End Sub

    Private Sub AddProjectToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddProjectToolStripMenuItem.Click
        AddProject()
        lvProjects.SetColors()
    End Sub

    Private Sub AddProjectsInFolderToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddProjectsInFolderToolStripMenuItem.Click
        AddProjectsInFolderOnly()
        lvProjects.SetColors()
    End Sub

    Private Sub AddProjectsInFolderAndItsSubfoldersToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddProjectsInFolderAndItsSubfoldersToolStripMenuItem.Click
        AddProjectsInFolderRecursively()
        lvProjects.SetColors()
    End Sub

    Private Sub AddProjectsInSolutionToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddProjectsInSolutionToolStripMenuItem.Click
        AddProjectsInSolution()
        lvProjects.SetColors()
    End Sub

    Private Sub ConvertAllProjectsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConvertAllProjectsToolStripMenuItem.Click
        ConvertProjects()
    End Sub

    ''' <summary>
    ''' Me.Close closes this form through its normal closing events.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub



    Private Sub ProjectDetailsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectDetailsToolStripMenuItem.Click
        OpenProjectDetails()
    End Sub

    Private Sub OpenConvertedCProjectToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenConvertedCProjectToolStripMenuItem.Click
        OpenTargetProject()
    End Sub

    Private Sub OpenOriginalVBNetProjectToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenOriginalVBNetProjectToolStripMenuItem.Click
        OpenVbProject()
    End Sub
    Private Sub RemoveSelectedProjectsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RemoveSelectedProjectsToolStripMenuItem.Click
        RemoveSelectedProjects()
        lvProjects.SetColors()
    End Sub

    Private Sub ConvertSelectedProjectsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConvertSelectedProjectsToolStripMenuItem.Click
        ConvertSelectedProjects()
    End Sub

    ''' <summary>
    ''' Opens the find/replace dialog modally and refreshes the listed paths from the database only
    ''' when the dialog's Changes flag is set.
    ''' </summary>
    Private Sub FindReplaceInProjectPathToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FindReplaceInProjectPathToolStripMenuItem.Click
        Try
            Dim F As New frmFindReplaceProjectPath
            F.ShowDialog()
            ' Changes can still be read after ShowDialog returns, because a form shown modally is
            ' hidden rather than disposed when it closes.
            If F.Changes Then
                UpdateProjectPaths()
            End If
            F.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes column 9 of each listed project from the Name column of the group's database rows,
    ''' matching rows to items by the integer id held in each item's Tag. Items without a matching
    ''' row keep their text, and only the text changes, so item order stays as it was. For example,
    ''' a row with Id 42 and Name "D:\Src\App\App.vbproj" rewrites the path of the item whose Tag is
    ''' 42.
    ''' </summary>
    Private Sub UpdateProjectPaths()
        Try
            MouseBusy()
            Dim Projects As DataRowCollection = ModDatabase.LoadProjectsInProjectGroup(ProjectGroupId, 0)
            ' Keying by project id lets each list item be matched with one lookup instead of a
            ' scan of the rows. A repeated Id among the rows would make Add throw, and the
            ' exception would go to HandleException.
            Dim ProjectNames As New Dictionary(Of Integer, String) ' Project Id, Name
            For Each R As DataRow In Projects
                ProjectNames.Add(CInt(R("Id")), CStr(R("Name")))
            Next
            For Each i As ListViewItem In lvProjects.Items
                Dim ProjectId As Integer = CInt(i.Tag)
                If ProjectNames.ContainsKey(ProjectId) Then
                    i.SubItems(9).Text = ProjectNames(ProjectId)
                End If
            Next
            MouseNormal()
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each report item passes the form's current ProjectGroupId together with one
    ''' ProjectReportType value to the report module.
    ''' </summary>
    Private Sub ProjectsByProjectStatusToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectsByProjectStatusToolStripMenuItem.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectStatus)
    End Sub

    Private Sub ProjectsByProjectNameToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectsByProjectNameToolStripMenuItem.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByProjectName)
    End Sub

    Private Sub ProjectsByLinesOfCodeToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectsByLinesOfCodeToolStripMenuItem.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByLinesOfCode)
    End Sub

    Private Sub ProjectsByNumberOfPotentialProblemsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectsByNumberOfPotentialProblemsToolStripMenuItem.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrProblems)
    End Sub

    Private Sub ProjectsBuNumberOfConversionNotesToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectsBuNumberOfConversionNotesToolStripMenuItem.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrNotes)
    End Sub

    Private Sub mnuProjectsByCompilerErrors_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuProjectsByCompilerErrors.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByNbrErrors)
    End Sub


    Private Sub ProjectsByConversionTimeToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectsByConversionTimeToolStripMenuItem.Click
        ModPrintReports.PrintProjectsInGroup(ProjectGroupId, ProjectReportType.ByConversionTime)
    End Sub

    ''' <summary>
    ''' The problem, note and error reports over the whole group follow the same pattern, each with
    ''' its own report-type enum.
    ''' </summary>
    Private Sub PotentialProblemsByProjectToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PotentialProblemsByProjectToolStripMenuItem.Click
        ModPrintReports.PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.ByProjectName)
    End Sub


    Private Sub PotentialProblemsBySeverityToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PotentialProblemsBySeverityToolStripMenuItem.Click
        ModPrintReports.PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.BySeverity)
    End Sub

    Private Sub PotentialProblemsByTypeToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PotentialProblemsByTypeToolStripMenuItem.Click
        ModPrintReports.PrintGroupProblems(ProjectGroupId, GroupProblemsReportType.ByType)
    End Sub
    Private Sub ConversionNotesInListBySeverityToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConversionNotesInListBySeverityToolStripMenuItem.Click
        ModPrintReports.PrintGroupNotes(ProjectGroupId, GroupNotesReportType.BySeverity)
    End Sub
    Private Sub ConversionNotesInListByTypeToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConversionNotesInListByTypeToolStripMenuItem.Click
        ModPrintReports.PrintGroupNotes(ProjectGroupId, GroupNotesReportType.ByType)
    End Sub

    Private Sub ConversionNotesInListByProjectToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConversionNotesInListByProjectToolStripMenuItem.Click
        ModPrintReports.PrintGroupNotes(ProjectGroupId, GroupNotesReportType.ByProjectName)
    End Sub
    Private Sub CCompilerErrorsByProjectToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CCompilerErrorsByProjectToolStripMenuItem.Click
        ModPrintReports.PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.ByProjectName)
    End Sub
    Private Sub CCompilerErrorsBySeverityToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ModPrintReports.PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.BySeverity)
    End Sub
    Private Sub CCompilerErrorsByErrorCodeToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CCompilerErrorsByErrorCodeToolStripMenuItem.Click
        ModPrintReports.PrintGroupErrors(ProjectGroupId, GroupErrorsReportType.ByErrorCode)
    End Sub

    Private Sub ProjectDetailsToolStripMenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ProjectDetailsToolStripMenuItem1.Click
        OpenProjectDetails()
    End Sub

    Private Sub OpenOriginalVBNetProjectToolStripMenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenOriginalVBNetProjectToolStripMenuItem1.Click
        OpenVbProject()
    End Sub

    Private Sub OpenConvertedCProjectToolStripMenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OpenConvertedCProjectToolStripMenuItem1.Click
        OpenTargetProject()
    End Sub

    Private Sub mnuOpenVBProjectFileInNotepad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenVBProjectFileInNotepad.Click
        OpenVbProjectInNotepad()
    End Sub
    Private Sub mnuOpenCSharpProjectFileInNotepad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenCSharpProjectFileInNotepad.Click
        OpenCSharpProjectInNotepad()
    End Sub
    Private Sub mnuOpenVBProjectInNotepad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenVBProjectInNotepad.Click
        OpenVbProjectInNotepad()
    End Sub
    Private Sub mnuOpenCSharpProjectInNotepad_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenCSharpProjectInNotepad.Click
        OpenCSharpProjectInNotepad()
    End Sub

    Private Sub AddProjectToolStripMenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AddProject()
    End Sub

    Private Sub AddProjectsInAFolderToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AddProjectsInFolderOnly()
    End Sub

    Private Sub AddProjectsInAFolderAndItsSubfoldersToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AddProjectsInFolderRecursively()
    End Sub

    Private Sub AddProjectsFromSolutionToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AddProjectsInSolution()
    End Sub

    Private Sub RemoveSelectedProjectsToolStripMenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RemoveSelectedProjectsToolStripMenuItem1.Click
        RemoveSelectedProjects()
    End Sub

    Private Sub ConvertSelectedProjectsToolStripMenuItem1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ConvertSelectedProjectsToolStripMenuItem1.Click
        ConvertSelectedProjects()
    End Sub
    ''' <summary>
    ''' Gets the selected project's VB file name. A blank result means there is nothing to open, so
    ''' the method returns without a message. A name whose file no longer exists is reported instead
    ''' of being passed to Notepad.
    ''' </summary>
    Private Sub OpenVbProjectInNotepad()
        ' Declared outside the Try so that the catch block can include whatever name had been read
        ' when the failure happened.
        Dim ProjFileName As String = ""
        Try
            ProjFileName = SelectedProjectFileName()
            If ProjFileName.Trim.Length = 0 Then Exit Sub
            If Not IO.File.Exists(ProjFileName) Then
                MsgBox("The VB.Net Project File " & ProjFileName & " Doesn't Exist.", MsgBoxStyle.Exclamation, "Project File Not Found")
                Exit Sub
            End If
            OpenInNotepad(ProjFileName)
        Catch ex As Exception
            HandleException(ex)
            ' The exception goes to HandleException first, and then a second box names the file.
            MsgBox("Error Opening VB.Net Project in Notepad: " & ProjFileName, MsgBoxStyle.Exclamation, Program)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the converted project file for the selected project, where a project id of 0 means
    ''' nothing is selected. The target file name comes from the database. An empty name is reported
    ''' as a project not yet converted, which is a different message from a name whose file is
    ''' missing.
    ''' </summary>
    Private Sub OpenCSharpProjectInNotepad()
        Dim FileName As String = ""
        Try
            Dim ProjectId As Integer = SelectedProjectId()
            If ProjectId = 0 Then Exit Sub 'nothing to open
            FileName = ModDatabase.GetTargetProjectName(ProjectId)
            If FileName = "" Then
                MsgBox("Project has not been Converted to " & TargetLanguageName & " Yet.", MsgBoxStyle.OkOnly, "Project Not Converted")
                Exit Sub
            End If
            If Not IO.File.Exists(FileName) Then
                MsgBox("The " & TargetLanguageName & " Project File " & FileName & " Doesn't Exist. Project File Cannot be Opened.", MsgBoxStyle.Exclamation, "Project File Not Found")
                Exit Sub
            End If
            OpenInNotepad(FileName)
        Catch ex As Exception
            HandleException(ex)
            MsgBox("Error Opening C# Project in Notepad: " & FileName, MsgBoxStyle.Exclamation, Program)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the group statistics form without blocking, using Show, so it stays open beside this
    ''' form. It is given the group id and m_Name before it is shown.
    ''' </summary>
    Private Sub btnGroupStats_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGroupStats.Click
        Try
            Dim G As New frmProjectGroupStats
            G.ProjectGroupId = ProjectGroupId
            G.ProjectGroupDescription = m_Name

            G.Show()

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    Private Sub mnuExplorerHere_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExplorerHere.Click
        ExplorerHere()
    End Sub

    Private Sub mnuExplorerHere1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExplorerHere1.Click
        ExplorerHere()
    End Sub
    ''' <summary>
    ''' Opens Windows Explorer on the folder that holds the selected project's file. The folder is
    ''' the stored Name up to its last backslash: "C:\Src\App\App.vbproj" splits into four parts,
    ''' and the first three rejoin as "C:\Src\App".
    ''' </summary>
    Private Sub ExplorerHere()
        Try
            Dim ProjectId = SelectedProjectId()
            If ProjectId = 0 Then Exit Sub
            Dim R = ModOleDb.GetRow("Project", ProjectId)
            Dim PathMembers = Split(CType(R.Item("Name"), String), "\")
            Dim Path As Object = String.Join("\", PathMembers, 0, PathMembers.Length - 1)
            ' The quotes around the path keep a folder name containing spaces as a single argument
            ' to explorer.
            Shell("explorer """ & Path & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Counts the listed projects by the Visual Studio version shown in column 2 and passes the
    ''' counts and each item's Tag to the version dialog, which is shown modally. A version that is
    ''' neither one of the cases listed nor Undetermined is not counted anywhere. If the dialog
    ''' reports that a scan was performed, the whole group is loaded again.
    ''' </summary>
    Private Sub DetermineVBVersionToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DetermineVBVersionToolStripMenuItem.Click
        Try
            Dim Frm As New frmDetermineVBVersion
            For Each i As ListViewItem In lvProjects.Items
                ' ProjectGroupIds receives each item's Tag, which elsewhere in this form is read
                ' as the project id.
                Frm.ProjectGroupIds.Add(CInt(i.Tag))
                Dim VsVersion = VisualStudioVersionFromString(i.SubItems(2).Text)
                Select Case VsVersion
                    Case VisualStudioVersionEnum.VS2003
                        Frm.Old2003 += 1
                    Case VisualStudioVersionEnum.VS2005
                        Frm.Old2005 += 1
                    Case VisualStudioVersionEnum.VS2008
                        Frm.Old2008 += 1
                    Case VisualStudioVersionEnum.VS2010
                        Frm.Old2010 += 1
                    Case VisualStudioVersionEnum.VS2012
                        Frm.Old2012 += 1
                    Case VisualStudioVersionEnum.VS2013
                        Frm.Old2013 += 1
                    Case ModCommon.VisualStudioVersionEnum.VS2015
                        Frm.Old2015 += 1
                    Case Else
                        If VsVersion = VisualStudioVersionEnum.Undetermined Then
                            Frm.OldUndetermined += 1
                        End If
                End Select
            Next
            Frm.ShowDialog()
            If Frm.ScanPerformed Then
                LoadProjectGroup(ProjectGroupId) 'Reload if any updates made
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes from the group every listed project whose column 9 path contains the entered text,
    ''' ignoring case. For example, "legacy" matches "C:\Src\Legacy\App.vbproj" because both sides
    ''' are upper-cased before InStr. A blank entry or Cancel, for which InputBox returns an empty
    ''' string, does nothing, and the user must confirm the count before anything is deleted.
    ''' </summary>
    Private Sub RemoveProjectsContainingStringToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RemoveProjectsContainingStringToolStripMenuItem.Click
        Try
            Dim SearchString = InputBox("Remove projects from list whose full path name contains (not case sensitive): ", "Remove Projects", "")
            If SearchString.Trim = "" Then Exit Sub
            ' Only the keys matter here: they form the set of project ids to remove, and they are
            ' checked again when matching list items. A Tag that appears twice would make Add
            ' throw.
            Dim Found As New Dictionary(Of Integer, Integer)
            For Each i As ListViewItem In lvProjects.Items
                If InStr(i.SubItems(9).Text.ToUpper, SearchString.ToUpper) > 0 Then
                    Found.Add(CType(i.Tag, Integer), 0)
                End If
            Next
            If Found.Count = 0 Then
                MsgBox("No matching projects found to remove", MsgBoxStyle.Information, "No projects found")
                Exit Sub
            End If
            If MsgBox(Found.Count & " projects will be removed from the list.  Ok to remove?", MsgBoxStyle.YesNo, "Confirm Removal of Projects") = MsgBoxResult.Yes Then
                MouseBusy()
                For Each ProjectId In Found.Keys
                    ' The group's database links are deleted first, and the matching items are
                    ' then taken off the list view.
                    ModDatabaseCommon.DeleteProjectGroupProject(ProjectGroupId, ProjectId)
                Next
                ' Matching items are gathered into a separate list, because removing items from
                ' lvProjects.Items while a For Each is enumerating it would invalidate the
                ' enumerator.
                Dim DeletedItems As New List(Of ListViewItem)
                For Each i As ListViewItem In lvProjects.Items
                    Dim ProjectId As Integer = CType(i.Tag, Integer)
                    If Found.ContainsKey(CType(i.Tag, Integer)) Then
                        DeletedItems.Add(i)
                    End If
                Next
                For Each i In DeletedItems
                    ' ListViewItems is keyed by Tag and is updated together with the list view, so
                    ' it keeps no entries for the items removed here.
                    If ListViewItems.ContainsKey(i.Tag) Then
                        ListViewItems.Remove(i.Tag)
                    End If
                    i.Remove()
                Next
                ' CountProjects runs once, after every removal is done.
                CountProjects()
                MouseNormal()
            End If

        Catch ex As Exception
            HandleException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' The missing-projects dialog works from the group id. The list is loaded again only when the
    ''' dialog reports that projects were removed.
    ''' </summary>
    Private Sub FindProjectPathsInListWhichDontExistToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FindProjectPathsInListWhichDontExistToolStripMenuItem.Click
        Try
            Dim F As New frmFindMissingProjects
            F.ProjectGroupId = ProjectGroupId
            F.ShowDialog()
            If F.ProjectsRemoved Then
                LoadProjectGroup(ProjectGroupId)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Private Sub ConversionOptionsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ChangeConversionOptions()
    End Sub

    ''' <summary>
    ''' Two sets of menu items, mnuSet… and mnu…, call the same four helpers. Each helper passes one
    ''' VisualStudioVersionEnum value to SetSelectedProjects.
    ''' </summary>
    Private Sub mnuSet2003_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSet2003.Click
        SetSelectedProjects2003()
    End Sub
    Private Sub mnuSet2005_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSet2005.Click
        SetSelectedProjects2005()
    End Sub
    Private Sub mnuSet2008_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSet2008.Click
        SetSelectedProjects2008()
    End Sub
    Private Sub mnuSet2010_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSet2010.Click
        SetSelectedProjects2010()
    End Sub
    Private Sub mnu2003_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnu2003.Click
        SetSelectedProjects2003()
    End Sub
    Private Sub mnu2005_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnu2005.Click
        SetSelectedProjects2005()
    End Sub

    Private Sub mnu2008_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnu2008.Click
        SetSelectedProjects2008()
    End Sub

    Private Sub mnu2010_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnu2010.Click
        SetSelectedProjects2010()
    End Sub

    Private Sub SetSelectedProjects2003()
        SetSelectedProjects(VisualStudioVersionEnum.VS2003)
    End Sub

    Private Sub SetSelectedProjects2005()
        SetSelectedProjects(VisualStudioVersionEnum.VS2005)
    End Sub

    Private Sub SetSelectedProjects2008()
        SetSelectedProjects(VisualStudioVersionEnum.VS2008)
    End Sub

    Private Sub SetSelectedProjects2010()
        SetSelectedProjects(VisualStudioVersionEnum.VS2010)
    End Sub

End Class
