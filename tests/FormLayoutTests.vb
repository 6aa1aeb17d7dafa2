Imports System.Reflection
Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' Forms whose layout or ending under Mono kept a job from its start: the list picker, the
''' already-converted prompt, the indentation count and the per-project target folder.
''' </summary>
Public Class FormLayoutTests
    Implements IDisposable

    ''' <summary>
    ''' Settings live in a temporary folder, unregistered and unexpired, and the database opened in
    ''' the constructor uses them.
    ''' </summary>
    Private ReadOnly m_Folder As String = StartupTests.UseTempSettings(registered:=False, expired:=False)

    Public Sub New()
        ApplicationSettings.IsSqlServer = False
        Assert.True(OpenDatabase())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ' RestoreDefaults undoes the spaces and indent count chosen in the options test before the
        ' next test converts anything.
        ApplicationSettings.RestoreDefaults()
        ' the indent strings are cached from the settings
        ClearFormatting()
    End Sub

    ''' <summary>
    ''' Searches nested controls and takes the first match; a name with no match throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(frm As Form, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' True when c shows: its whole height and at least half its width lie inside the client
    ''' area of each of its parents.
    ''' </summary>
    Private Shared Function Shows(c As Control) As Boolean
        Dim r As Drawing.Rectangle = c.Bounds
        Dim p As Control = c.Parent
        Do While p IsNot Nothing
            ' r stays in the current parent's coordinates: it is clipped to that parent's client
            ' area, then shifted by the parent's location into the next parent's coordinates.
            r.Intersect(p.ClientRectangle)
            If Not c.Visible OrElse r.Height < c.Height OrElse r.Width * 2 < c.Width Then Return False
            ' The form is the last parent checked; where it sits on the screen is not considered.
            If TypeOf p Is Form Then Return True
            r.Offset(p.Location)
            p = p.Parent
        Loop
        Return True
    End Function

    <Fact>
    Public Sub PickerEndedByOkGivesOkAndTheChosenList()
        Dim picker As New frmOpenOrCreateProjectGroup(True, True)
        Using t As New Timer With {.Interval = 100}
            ' Bare Xvfb has no window manager to activate the dialog, so the test runs Activated.
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   ' The timer ticks on the dialog's message loop once ShowDialog
                                   ' runs; it stops itself so it fires once, calls the private
                                   ' Activated handler by reflection and clicks OK, which ends
                                   ' ShowDialog.
                                   picker.GetType.GetMethod("frmOpenOrCreateProjectGroup_Activated", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(picker, {picker, EventArgs.Empty})
                                   Find(Of Button)(picker, "btnOk").PerformClick()
                               End Sub
            t.Start()
            picker.ShowDialog()
        End Using
        Assert.Equal(DialogResult.OK, picker.DialogResult)
        ' With nothing else chosen, the picker's result is the group named Untitled1.
        Assert.Equal(GetProjectGroupNamed("Untitled1"), picker.ProjectGroupId)
        picker.Dispose()
    End Sub

    <Fact>
    Public Sub AlreadyConvertedShowsItsThreeButtonsAndEachGivesItsAction()
        ' Each button gets a fresh form, and the action is read from the shared
        ' frmAlreadyConverted.Action after the click.
        For Each choice In {("btnConvertAgain", ActionList.ConvertAgain), ("btnShowPrevious", ActionList.ShowPrevious), ("btnDontConvert", ActionList.DontConvert)}
            Dim frm As New frmAlreadyConverted
            frm.Show()
            Dim btn As Button = Find(Of Button)(frm, choice.Item1)
            Assert.True(Shows(btn), choice.Item1)
            btn.PerformClick()
            Assert.Equal(choice.Item2, frmAlreadyConverted.Action)
        Next
    End Sub

    <Fact>
    Public Sub IndentCountSetInTheOptionsShowsAndIndentsTheCSharp()
        Dim frm As New frmOptions
        frm.Show()
        Dim tree As TreeView = Find(Of TreeView)(frm, "tvOptions")
        ' Selecting the indentation node brings its page forward so the count control can be
        ' checked for layout.
        tree.SelectedNode = tree.Nodes("nodCSharpFormatting").Nodes("nodIndentation")
        Dim count As NumericUpDown = Find(Of NumericUpDown)(frm, "udNbrIndents")
        ' Big enough to show its digits beside the up and down arrows.
        Assert.True(Shows(count) AndAlso count.Height > count.Font.Height AndAlso count.Width > 2 * count.Font.Height)
        Find(Of RadioButton)(frm, "rbSpaces").PerformClick()
        ' Spaces with a count of 2, kept when the form closes, drive the conversion below: two
        ' spaces per level, so the method sits at two and its body at four.
        count.Value = 2
        frm.Close()

        Dim prj As New VBScriptProject({"Public Class Sign", "Public Function Value() As Integer", "Return 1", "End Function", "End Class"})
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        prj.DoConversion()
        Assert.Contains(vbCrLf & "  public int Value()" & vbCrLf & "  {" & vbCrLf & "    return 1;", prj.ConvertedText)
    End Sub

    <Fact>
    Public Sub OverrideFolderShowsBesideItsButtonAndBecomesTheProjectsTarget()
        Dim fileName As String = Path.Combine(m_Folder, "A.vbproj")
        ' A minimal project file for a library named A.
        File.WriteAllText(fileName, "<Project ToolsVersion=""4.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><OutputType>Library</OutputType><AssemblyName>A</AssemblyName></PropertyGroup></Project>")
        Dim frm As New frmConvertProjectOptions With {.ProjectFileName = fileName}
        frm.Show()
        Find(Of RadioButton)(frm, "rbOverrideTargetFolder").PerformClick()
        Dim box As TextBox = Find(Of TextBox)(frm, "txtOverrideTargetFolder")
        Assert.True(Shows(box) AndAlso box.Enabled)
        box.Text = "MineCS"
        Find(Of Button)(frm, "btnStartConversion").PerformClick()

        Dim projectName As String = "", targetDirectory As String = "", targetFileName As String = "", overridden As Boolean
        ' Reading the target names back shows the folder typed in the form was stored as
        ' overridden, with a directory separator added.
        GetProjectTargetNames(InsertOrFindProject(fileName, VisualStudioVersionEnum.Undetermined), projectName, targetDirectory, targetFileName, overridden)
        Assert.True(overridden)
        Assert.Equal("MineCS" & Path.DirectorySeparatorChar, targetDirectory)
    End Sub

End Class
