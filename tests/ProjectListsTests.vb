Imports System.Reflection
Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' Project lists (frmMultipleProjects) and converting many projects (frmConvertingMultipleProjects),
''' driven through the forms' own methods; their dialogs are answered as a user would.
''' </summary>
Public Class ProjectListsTests

    ''' <summary>
    ''' The program's error boxes (HandleException) shown during a test: each is recorded and closed,
    ''' so that a fault fails the test instead of leaving it waiting.
    ''' </summary>
    Private Shared ErrorBoxes As Timer
    ''' <summary>
    ''' Holds the texts of the error boxes seen during this test; tests assert it is empty to show
    ''' that no error was raised.
    ''' </summary>
    Private ReadOnly Errors As New List(Of String)

    ''' <summary>
    ''' The timer is shared, so a previous test's timer is disposed before a new one captures this
    ''' instance's Errors, and only one watcher runs at a time. A Windows Forms timer ticks only
    ''' while messages are pumped, such as inside a modal dialog's loop or Application.DoEvents,
    ''' which is when error boxes are open.
    ''' </summary>
    Public Sub New()
        If ErrorBoxes IsNot Nothing Then ErrorBoxes.Dispose()
        ErrorBoxes = New Timer With {.Interval = 100}
        AddHandler ErrorBoxes.Tick,
            Sub()
                ' The newest open modal form with the program's error title is taken; other modal
                ' dialogs are left to AnswerNextDialog.
                Dim box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Text = "LorneRex Error")
                If box Is Nothing Then Return
                ' The texts of all nested controls are joined, so the recorded entry carries the
                ' message that was shown.
                Errors.Add(String.Join(" ", AllControls(box).Select(Function(c) c.Text)))
                ' Closing the box lets the code that showed it go on, so the test does not hang.
                box.Close()
            End Sub
        ErrorBoxes.Start()
    End Sub

    ''' <summary>
    ''' Three VB projects in subfolders of a folder, and in it a solution holding A and B.
    ''' </summary>
    Private Shared Function MakeProjects(ByVal dir As String) As String
        ' Projects A, B and C each get their own folder, holding a library project at ToolsVersion
        ' 4.0 and one class of the same name, so the three differ only by name.
        Dim root As String = Path.Combine(dir, "lists")
        For Each name As String In {"A", "B", "C"}
            Directory.CreateDirectory(Path.Combine(root, name))
            File.WriteAllText(Path.Combine(root, name, name & ".vbproj"), "<Project ToolsVersion=""4.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><OutputType>Library</OutputType><RootNamespace>" & name & "</RootNamespace><AssemblyName>" & name & "</AssemblyName><TargetFrameworkVersion>v4.0</TargetFrameworkVersion></PropertyGroup><ItemGroup><Reference Include=""System"" /></ItemGroup><ItemGroup><Compile Include=""" & name & ".vb"" /></ItemGroup></Project>")
            File.WriteAllText(Path.Combine(root, name, name & ".vb"), "Public Class " & name & vbCrLf & "    Public Function Twice(ByVal x As Integer) As Integer" & vbCrLf & "        Return x * 2" & vbCrLf & "    End Function" & vbCrLf & "End Class" & vbCrLf)
        Next
        ' The solution names A and B by relative paths and leaves C out, so adding both the folder
        ' and the solution offers A and B twice.
        File.WriteAllText(Path.Combine(root, "AB.sln"), "Microsoft Visual Studio Solution File, Format Version 11.00" & vbCrLf &
            "Project(""{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"") = ""A"", ""A\A.vbproj"", ""{11111111-1111-1111-1111-111111111111}""" & vbCrLf & "EndProject" & vbCrLf &
            "Project(""{F184B08F-C81C-45F6-A57F-5ABD9991F28F}"") = ""B"", ""B\B.vbproj"", ""{22222222-2222-2222-2222-222222222222}""" & vbCrLf & "EndProject" & vbCrLf)
        Return root
    End Function

    Private Shared Function NewList(ByVal name As String) As frmMultipleProjects
        ' The group is found or created by name, and showing the list raises its Load before any
        ' test step uses it.
        Dim list As New frmMultipleProjects(GetOrInsertProjectGroupNamed(name))
        list.Show()
        Return list
    End Function

    ''' <summary>A new list holding project A of MakeProjects, selected.</summary>
    Private Shared Function ListWithProjectA(ByVal name As String) As frmMultipleProjects
        ' UseTempSettings gives the folder of this test's settings; the projects are written there
        ' before the DLL data is initialized.
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        InitializeDllData()
        Dim list As frmMultipleProjects = NewList(name)
        ' The array is passed through CObj so Run's ParamArray takes it as one argument, matching
        ' AddProjects' single parameter. Passed bare, its path would be spread into args instead.
        Run(list, "AddProjects", CObj(New Object() {Path.Combine(root, "A", "A.vbproj")}))
        ' Selecting A makes it the target of commands that act on the selected projects.
        CType(Member(list, "lvProjects"), ListView).Items(0).Selected = True
        Return list
    End Function

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        ' Reads a property, not a field: VB wraps designer controls declared WithEvents in
        ' properties, which lets private controls be reached by name. A missing name gives Nothing
        ' and then a NullReferenceException.
        Return o.GetType.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    Private Shared Function Run(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' The first method with this name and argument count is invoked, private ones included. An
        ' exception from that method surfaces as a TargetInvocationException wrapped around it.
        Dim m As MethodInfo = o.GetType.GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
        Return m.Invoke(o, args)
    End Function

    Private Shared Function Paths(ByVal list As frmMultipleProjects) As List(Of String)
        ' Column 9 holds each project's path, and sorting makes the comparison independent of the
        ' order the projects were added.
        Return CType(Member(list, "lvProjects"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(9).Text).OrderBy(Function(s) s).ToList
    End Function

    ''' <summary>
    ''' When the next modal dialog shows: runs shown on it, waits until ready says so (three
    ''' minutes at most) and clicks its button with that text.
    ''' </summary>
    Private Shared Sub AnswerNextDialog(ByVal buttonText As String, Optional ByVal shown As Action(Of Form) = Nothing, Optional ByVal ready As Func(Of Form, Boolean) = Nothing)
        ' This must be called before the action that opens the dialog. That action blocks in the
        ' dialog's modal loop, and this timer's ticks, run by that loop, do the answering. Each
        ' call answers one dialog.
        Dim t As New Timer With {.Interval = 100}
        Dim dialog As Form = Nothing
        Dim deadline As Date
        AddHandler t.Tick,
            Sub()
                If dialog Is Nothing Then
                    ' Error boxes are excluded so that the error watcher, not this answer, handles
                    ' them.
                    dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Text <> "LorneRex Error")
                    If dialog Is Nothing Then Return
                    ' The three minutes count from when the dialog is first seen.
                    deadline = Now.AddMinutes(3)
                    If shown IsNot Nothing Then shown(dialog)
                End If
                ' While ready says no and the deadline has not passed, the tick returns and tries
                ' again. After three minutes the button is clicked regardless.
                If ready IsNot Nothing AndAlso Not ready(dialog) AndAlso Now < deadline Then Return
                ' The timer is stopped before the click, so a later dialog is not answered by this
                ' timer too.
                t.Stop()
                ' First throws if the dialog has no button with exactly this text.
                CType(AllControls(dialog).First(Function(c) TypeOf c Is Button AndAlso c.Text = buttonText), Button).PerformClick()
            End Sub
        t.Start()
    End Sub

    ''' <summary>The converting dialog's count of projects converted successfully, when it was done.</summary>
    Private Successful As String = ""

    ''' <summary>
    ''' When the converting dialog shows: activates it (bare Xvfb has no window manager to do it),
    ''' waits until it is done and closes it.
    ''' </summary>
    Private Sub AnswerConvertingDialog()
        ' shown runs the dialog's Activated handler. ready copies the success count on every tick,
        ' so Successful holds the value present when the dialog reads Done.
        AnswerNextDialog("Close", Sub(f) Run(f, "frmConvertingMultipleProjects_Activated", f, EventArgs.Empty),
                         Function(f)
                             Successful = CType(Member(f, "lblProjectsSuccessful"), Label).Text
                             Return CType(Member(f, "lblProjectNo"), Label).Text = "Done"
                         End Function)
    End Sub

    ''' <summary>
    ''' Depth first: each control is followed by all of its descendants before its next sibling.
    ''' </summary>
    Private Shared Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim list As New List(Of Control)
        For Each c As Control In parent.Controls
            list.Add(c)
            list.AddRange(AllControls(c))
        Next
        Return list
    End Function

    <Fact>
    Public Sub AddingAFolderAndASolutionAddsEachProjectOnce()
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        InitializeDllData()
        Dim list As frmMultipleProjects = NewList("Folder and solution")

        ' The paths are preset on the dialogs, which are then answered without change, so each
        ' method reads the path set here.
        CType(Member(list, "fbdProjects"), FolderBrowserDialog).SelectedPath = root
        AnswerNextDialog("OK")
        Run(list, "AddProjectsInFolderRecursively")
        CType(Member(list, "ofdSolution"), OpenFileDialog).FileName = Path.Combine(root, "AB.sln")
        AnswerNextDialog("Open")
        Run(list, "AddProjectsInSolution")

        ' There are three paths, with A and B added once although both the folder and the solution
        ' hold them.
        Assert.Equal({"A", "B", "C"}.Select(Function(n) Path.Combine(root, n, n & ".vbproj")), Paths(list))
        list.Close()
    End Sub

    <Fact>
    Public Sub TheVersionFilterShowsOnlyTheChosenVersionsUntilItIsDeleted()
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        InitializeDllData()
        ' C is moved to ToolsVersion 12.0, so it reads as a different Visual Studio version from A
        ' and B.
        File.WriteAllText(Path.Combine(root, "C", "C.vbproj"), File.ReadAllText(Path.Combine(root, "C", "C.vbproj")).Replace("ToolsVersion=""4.0""", "ToolsVersion=""12.0"""))
        Dim list As frmMultipleProjects = NewList("Filtered")
        CType(Member(list, "fbdProjects"), FolderBrowserDialog).SelectedPath = root
        AnswerNextDialog("OK")
        Run(list, "AddProjectsInFolderRecursively")

        ' The first version in the filter's list is checked. Since A and B remain afterwards, it
        ' is the version they share.
        AnswerNextDialog("OK", Sub(f) AllControls(f).OfType(Of CheckedListBox).First.SetItemChecked(0, True))
        Run(list, "FilterByVSVersion")
        Assert.Equal({"A", "B"}.Select(Function(n) Path.Combine(root, n, n & ".vbproj")), Paths(list))

        ' Answering Delete Filter brings back all three projects.
        AnswerNextDialog("Delete Filter")
        Run(list, "FilterByVSVersion")
        Assert.Equal(3, Paths(list).Count)
        list.Close()
    End Sub

    <Fact>
    Public Sub ProjectFilesAndSolutionsDroppedOnTheListAreAdded()
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        InitializeDllData()
        Dim list As frmMultipleProjects = NewList("Dropped")
        ' The drop carries the solution and C's project. It allows Copy and starts with Effect
        ' None, so Copy afterwards shows that DragEnter accepted the files.
        Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.Combine(root, "AB.sln"), Path.Combine(root, "C", "C.vbproj")}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Run(list, "lvProjects_DragEnter", list, drop)
        Run(list, "lvProjects_DragDrop", list, drop)
        Assert.Equal(DragDropEffects.Copy, drop.Effect)
        ' The solution's A and B, plus C, give each project once.
        Assert.Equal({"A", "B", "C"}.Select(Function(n) Path.Combine(root, n, n & ".vbproj")), Paths(list))
        list.Close()
    End Sub

    <Fact>
    Public Sub TheVersionScanShowsTheVersionsFoundInTheList()
        Dim list As frmMultipleProjects = ListWithProjectA("Scanned")
        ' A is marked 2005 first, so the 2010 shown afterwards can come only from the scan.
        Run(list, "SetSelectedProjects", VisualStudioVersionEnum.VS2005)
        ' Start Scan is clicked when the scan dialog shows, and Close is clicked right after on
        ' the same tick.
        AnswerNextDialog("Close", Sub(f) CType(AllControls(f).First(Function(c) c.Text = "Start Scan"), Button).PerformClick())
        Run(list, "DetermineVBVersionToolStripMenuItem_Click", list, EventArgs.Empty)
        Assert.Equal("2010", CType(Member(list, "lvProjects"), ListView).Items(0).SubItems(2).Text)
        list.Close()
    End Sub

    <Fact>
    Public Sub AnUpdateOfAProjectNotInTheListLeavesTheListLaidOut()
        Dim list As frmMultipleProjects = ListWithProjectA("Not in the list")
        Dim lv As ListView = CType(Member(list, "lvProjects"), ListView)
        ' Tag holds the row's project id, so one more is an id not in the list and the update has
        ' no row to change.
        list.UpdateProject(CInt(lv.Items(0).Tag) + 1, "Converted", 1, 1, 0, 0, 0, 1, 0)
        ' A column widened afterwards widens the row.
        Dim width As Integer = lv.Items(0).Bounds.Width
        lv.Columns(1).Width += 40
        Assert.Equal(width + 40, lv.Items(0).Bounds.Width)
        list.Close()
    End Sub

    <Fact>
    Public Sub OpeningAVBProjectWithoutVisualStudioSaysItIsNotFound()
        Dim list As frmMultipleProjects = ListWithProjectA("Opened")
        Dim shown As String = ""
        ' The type of the dialog shown is recorded before it is cancelled.
        AnswerNextDialog("Cancel", Sub(f) shown = f.GetType.Name)
        Run(list, "btnOpenVBProject_Click", list, EventArgs.Empty)
        Assert.Equal(GetType(frmVisualStudioNotFound).Name, shown)
        list.Close()
    End Sub

    <Fact>
    Public Sub AnExportedListFileImportsIntoAnotherList()
        Dim dir As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
        Dim root As String = MakeProjects(dir)
        InitializeDllData()
        Dim first As frmMultipleProjects = NewList("Exported")
        CType(Member(first, "fbdProjects"), FolderBrowserDialog).SelectedPath = root
        AnswerNextDialog("OK")
        Run(first, "AddProjectsInFolderRecursively")
        CType(Member(first, "SaveFileDialog1"), SaveFileDialog).FileName = dir & "list.txt"
        AnswerNextDialog("Save")
        Run(first, "ExportProjectList")

        Dim second As frmMultipleProjects = NewList("Imported")
        CType(Member(second, "OpenFileDialog1"), OpenFileDialog).FileName = dir & "list.txt"
        AnswerNextDialog("Open")
        Run(second, "ImportProjectList")

        Assert.Equal(Paths(first), Paths(second))
        Assert.Equal("Imported 3 projects", CType(Member(second, "sbpPathName"), StatusBarPanel).Text)
        first.Close()
        second.Close()
    End Sub

    <Fact>
    Public Sub AListHoldingA2003ProjectIsNotConvertedWithoutItsFramework()
        Dim dir As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        ' The project file uses the older VisualStudioProject form, which the test's name calls
        ' 2003.
        File.WriteAllText(dir & "Old.vbproj", "<VisualStudioProject><VisualBasic ProjectType=""Local"" ProductVersion=""7.10.3077"" SchemaVersion=""2.0"" /></VisualStudioProject>")
        Dim list As frmMultipleProjects = NewList("Old")
        Run(list, "AddProjects", CObj(New Object() {dir & "Old.vbproj"}))

        Dim shown As String = ""
        ' ConvertProjects shows the framework dialog instead of converting; its type is recorded
        ' and the dialog is closed.
        AnswerNextDialog("Close", Sub(f) shown = f.GetType.Name)
        Run(list, "ConvertProjects")
        Assert.Equal(GetType(frmDotNetVersionNotInstalled).Name, shown)
        list.Close()
    End Sub

    <Fact>
    Public Sub ConvertingTwoProjectsWithTwoProcessesConvertsBoth()
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        InitializeDllData()
        ' Two parallel processes are set for the two projects added below.
        ApplicationSettings.NbrParallelProcesses = 2
        ' The message listener is started before the list converts.
        WindowMessages.StartMessageListener()
        Dim list As frmMultipleProjects = NewList("Converted")
        Run(list, "AddProjects", CObj(New Object() {Path.Combine(root, "A", "A.vbproj"), Path.Combine(root, "B", "B.vbproj")}))

        ' The answer is set before ConvertProjects, which blocks while the converting dialog is
        ' open.
        AnswerConvertingDialog()
        Run(list, "ConvertProjects")

        ' The converter processes keep their results in the database of the settings they find,
        ' which aren't this test's temporary ones; what they convert and report is checked here.
        Assert.Empty(Errors)
        ' "2" means both projects converted successfully.
        Assert.Equal("2", Successful)
        ' The converted projects are found beside their sources, in folders named after them with
        ' _CSharp added.
        Assert.True(File.Exists(Path.Combine(root, "A_CSharp", "A.cs")))
        Assert.True(File.Exists(Path.Combine(root, "B_CSharp", "B.cs")))
        list.Close()
    End Sub

    <Fact>
    Public Sub AProjectWithCriticalProblemsShowsInItsListAsNotConvertible()
        Dim dir As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        ' No project file is written; the project exists only as a row in the group.
        Dim groupId As Integer = GetOrInsertProjectGroupNamed("Critical")
        ' The status a check leaves on a project with critical problems (VBProjectFile).
        UpdateProjectStatus(InsertProjectGroupProject(groupId, dir & "Empty.vbproj"), ProjectStatus.yPartiallyConverted)
        Dim list As New frmMultipleProjects(groupId)
        list.Show()
        Assert.Empty(Errors)
        ' The list's single row shows the status text in its first column.
        Assert.Equal("Can't Convert", CType(Member(list, "lvProjects"), ListView).Items.Cast(Of ListViewItem).Single.Text)
        list.Close()
    End Sub

    <Fact>
    Public Sub TheVBCompilerErrorsOfAListAreCountedByCodeOnTheSqlServer()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        ' The file database is closed before switching to SQL Server. The Finally closes again and
        ' switches back even when an assertion fails.
        CloseDatabase()
        ApplicationSettings.IsSqlServer = True
        Try
            OpenDatabase()
            Dim groupId As Integer = GetOrInsertProjectGroupNamed("VB errors")
            Dim projectId As Integer = InsertProjectGroupProject(groupId, "c:\src\A\A.vbproj")
            InsertVBCompilerError(projectId, 0, 5, "BC30451", "'y' is not declared.", "A.vb", False, 3, "x = y")
            InsertVBCompilerError(projectId, 0, 5, "BC30451", "'z' is not declared.", "A.vb", False, 4, "x = z")
            Dim f As New frmVBErrors(groupId)
            f.Show()
            Dim row As ListViewItem = CType(Member(f, "lvErrors"), ListView).Items.Cast(Of ListViewItem).Single
            ' They collapse into one row counting 2, shown with the first error's message and
            ' line.
            Assert.Equal({"BC30451", "2", "1", "'y' is not declared.", "x = y"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))
            f.Close()
        Finally
            CloseDatabase()
            ApplicationSettings.IsSqlServer = False
        End Try
    End Sub

    <Fact>
    Public Sub AnErrorTextOfAListShowsOnlyTheErrorsThatStartWithItUnderItsNumber()
        StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        Dim groupId As Integer = GetOrInsertProjectGroupNamed("C# errors")
        Dim a As Integer = InsertProjectGroupProject(groupId, "c:\src\A\A.vbproj")
        Dim b As Integer = InsertProjectGroupProject(groupId, "c:\src\B\B.vbproj")
        ' With no WHERE, the update sets every project row, which here means both of this test's
        ' projects in its temp database.
        ExecSql("UPDATE Project SET VSVersion = '2010', VBLinesOfCode = 10")
        Dim text As String = "The name 'my_total' does not exist in the current context"
        ' The three errors separate exact text, a wildcard reading and a match inside a message.
        ' B's first differs only by an X where the underscore stands, which a LIKE pattern's _
        ' would also match, and B's second holds the text after "In B: ".
        InsertCompilerError(a, 0, 0, 1, 5, "CS0103", text, "A.cs", False, 3, 3, "x = my_total", "", "", 0, 0, 0)
        InsertCompilerError(b, 0, 0, 1, 5, "CS0103", Replace(text, "my_total", "myXtotal"), "B.cs", False, 3, 3, "x = myXtotal", "", "", 0, 0, 0)
        InsertCompilerError(b, 0, 0, 1, 5, "CS1061", "In B: " & text, "B.cs", False, 4, 4, "y = my_total", "", "", 0, 0, 0)
        Dim f As New frmCompilerErrorTextForGroup(groupId)
        f.Show()
        ' Selecting the exact text fills lvErrors with its errors.
        CType(Member(f, "lvErrorText"), ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(1).Text = text).Selected = True
        Dim rows As ListViewItem() = CType(Member(f, "lvErrors"), ListView).Items.Cast(Of ListViewItem).ToArray
        Assert.Empty(Errors)
        ' Only A's line remains, so the underscore was taken literally and the text had to start
        ' the message.
        Assert.Equal({"x = my_total"}, rows.Select(Function(r) r.SubItems(3).Text))
        f.Close()
    End Sub

    <Fact>
    Public Sub TheCommandLineOpensTheListAndConvertsItWithoutAClick()
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        ' The program is started with the command words to open a list named Nightly and convert
        ' it all. The list is then created and given project A before the main form is shown.
        modStartup.StartProgram({"OPEN:Nightly", "CONVERT_ALL"})
        Dim saved As frmMultipleProjects = NewList("Nightly")
        Run(saved, "AddProjects", CObj(New Object() {Path.Combine(root, "A", "A.vbproj")}))
        saved.Close()

        ' Bare Xvfb has no window manager to activate the forms, so the test runs their Activated.
        Dim main As New frmMain
        main.Show()
        Dim deadline As Date = Now.AddSeconds(30)
        Do Until Application.OpenForms.OfType(Of frmOpenOrCreateProjectGroup).Any OrElse Now > deadline
            Application.DoEvents()
        Loop
        Dim picker As frmOpenOrCreateProjectGroup = Application.OpenForms.OfType(Of frmOpenOrCreateProjectGroup).First
        ' Activating the picker opens the list. Activating the list then starts the conversion,
        ' whose dialog is answered by AnswerConvertingDialog, set just before.
        Run(picker, "frmOpenOrCreateProjectGroup_Activated", picker, EventArgs.Empty)
        Dim list As frmMultipleProjects = Application.OpenForms.OfType(Of frmMultipleProjects).Single
        AnswerConvertingDialog()
        Run(list, "frmMultipleProjects_Activated", list, EventArgs.Empty)

        Assert.Empty(Errors)
        Assert.Equal("1", Successful)
        Assert.True(File.Exists(Path.Combine(root, "A_CSharp", "A.cs")))
        ' Every command given was used up.
        Assert.Empty(modVbtocs.Commands)
        list.Close()
        main.Close()
    End Sub

    <Fact>
    Public Sub ClosingTheStatusFilterWithTheCloseBoxAfterAVersionFilterLeavesTheListAsItWas()
        Dim root As String = MakeProjects(StartupTests.UseTempSettings(registered:=False, expired:=False))
        InitializeDllData()
        Dim list As frmMultipleProjects = NewList("Close box")
        CType(Member(list, "fbdProjects"), FolderBrowserDialog).SelectedPath = root
        AnswerNextDialog("OK")
        Run(list, "AddProjectsInFolderRecursively")
        ' Here C keeps ToolsVersion 4.0, so the first version covers all three projects and the
        ' filter leaves the list unchanged.
        AnswerNextDialog("OK", Sub(f) AllControls(f).OfType(Of CheckedListBox).First.SetItemChecked(0, True))
        Run(list, "FilterByVSVersion")
        Assert.Equal(3, Paths(list).Count)

        ' The status filter form is closed directly, as its close box would close it, with none of
        ' its buttons clicked.
        Using closeBox As New Timer With {.Interval = 100}
            AddHandler closeBox.Tick, Sub()
                                          Dim f As frmFilterColumn = Application.OpenForms.OfType(Of frmFilterColumn).FirstOrDefault
                                          If f Is Nothing Then Return
                                          closeBox.Stop()
                                          f.Close()
                                      End Sub
            closeBox.Start()
            Run(list, "FilterByConversionStatus")
        End Using
        ' All three projects remain, the version filter's result.
        Assert.Equal(3, Paths(list).Count)
        list.Close()
    End Sub

    <Fact>
    Public Sub RenamingOrSavingAListAsItsOwnNameKeepsItsProjects()
        Dim list As frmMultipleProjects = ListWithProjectA("Kept")
        Dim groupId As Integer = GetProjectGroupNamed("Kept")
        ' The name box gets the list's own name; an overwrite question, if any, is answered Yes.
        Using answer As New Timer With {.Interval = 100}
            AddHandler answer.Tick, Sub()
                                        Dim box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f.Text <> "LorneRex Error")
                                        If box Is Nothing Then Return
                                        ' Every text box gets the list's own name.
                                        For Each t As TextBox In AllControls(box).OfType(Of TextBox)
                                            t.Text = "Kept"
                                        Next
                                        ' OK confirms the name, and Yes accepts an overwrite
                                        ' question.
                                        AllControls(box).OfType(Of Button).First(Function(b) b.Text = "OK" OrElse b.Text = "Yes").PerformClick()
                                    End Sub
            answer.Start()
            Run(list, "RenameProjectList")
            ' Renaming to its own name keeps the same group id and its one project.
            Assert.Equal(groupId, GetProjectGroupNamed("Kept"))
            Assert.Equal(1, ExecSqlReturnFirstInt("SELECT count(*) FROM ProjectGroupProject WHERE ProjectGroupId=" & GetProjectGroupNamed("Kept")))
            Run(list, "SaveProjectListAs")
            ' Saving under its own name also keeps exactly one project in the group.
            Assert.Equal(1, ExecSqlReturnFirstInt("SELECT count(*) FROM ProjectGroupProject WHERE ProjectGroupId=" & GetProjectGroupNamed("Kept")))
        End Using
        Assert.Empty(Errors)
        list.Close()
    End Sub

    <Fact>
    Public Sub FindAndReplaceInProjectPathsTakesAnUnderscoreLiterally()
        Dim dir As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
        InitializeDllData()
        Dim groupId As Integer = GetOrInsertProjectGroupNamed("Paths")
        ' my_app and myxapp differ only where the underscore stands, so a pattern treating _ as a
        ' wildcard would match both.
        Dim matching As String = Path.Combine(dir, "my_app", "X.vbproj")
        Dim other As String = Path.Combine(dir, "myxapp", "Y.vbproj")
        InsertProjectGroupProject(groupId, matching)
        InsertProjectGroupProject(groupId, other)
        Dim f As New frmFindReplaceProjectPath
        f.Show()
        CType(AllControls(f).First(Function(c) c.Name = "txtSearchFor"), TextBox).Text = "my_app"
        CType(AllControls(f).First(Function(c) c.Name = "txtReplaceWith"), TextBox).Text = "our_app"
        ' The confirmation is answered Yes and the closing message OK.
        Using answer As New Timer With {.Interval = 100}
            AddHandler answer.Tick, Sub()
                                        Dim box As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(b) b.Modal AndAlso b.Visible AndAlso b.Text <> "LorneRex Error")
                                        If box Is Nothing Then Return
                                        AllControls(box).OfType(Of Button).First(Function(b) b.Text = "Yes" OrElse b.Text = "OK").PerformClick()
                                    End Sub
            answer.Start()
            CType(AllControls(f).First(Function(c) c.Name = "btnReplace"), Button).PerformClick()
        End Using
        ' Exactly one project was updated.
        Assert.Equal("1", CType(AllControls(f).First(Function(c) c.Name = "lblProjectsUpdated"), Label).Text)
        ' FindProject gives a nonzero id for a stored path: X's path now holds our_app, and Y's is
        ' unchanged.
        Assert.NotEqual(0, ModDatabaseCommon.FindProject(Path.Combine(dir, "our_app", "X.vbproj")))
        Assert.NotEqual(0, ModDatabaseCommon.FindProject(other))
        f.Close()
    End Sub

End Class
