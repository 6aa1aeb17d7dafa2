Imports System.Windows.Forms
Imports vbtocs

''' <summary>
''' The options form, string substitutions, reports, database upkeep and registration, each with a
''' settings file and database of its own.
''' </summary>
Public Class OptionsAndUpkeepTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor body, so the settings file exists before
    ''' InitializeSettings reads it. The returned folder is deleted in Dispose.
    ''' </summary>
    Private ReadOnly m_Folder As String = StartupTests.UseTempSettings(registered:=False, expired:=False)
    ' Reading a project makes its folder the current one.
    Private ReadOnly m_CurrentDirectory As String = Environment.CurrentDirectory

    ''' <summary>
    ''' Each test uses a local database file, not the server, opened from the settings just written.
    ''' </summary>
    Public Sub New()
        ApplicationSettings.IsSqlServer = False
        ApplicationSettings.InitializeSettings()
        Assert.True(OpenDatabase())
    End Sub

    ''' <summary>
    ''' The database is closed before its folder is deleted. Settings and the current directory are
    ''' reset so nothing from this test reaches the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ApplicationSettings.RestoreDefaults()
        ApplicationSettings.DatabaseLocation = ""
        Environment.CurrentDirectory = m_CurrentDirectory
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Searches child controls recursively and takes the first match; a missing name makes the (0)
    ''' index throw.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(frm As Form, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs action; each window it opens (message box, report preview) is closed, and the texts in
    ''' it are returned.
    ''' </summary>
    Private Shared Function ClosingWindows(action As Action) As String
        ' Forms already open are remembered so that only windows opened by the action are read and
        ' closed.
        Dim before As Form() = Application.OpenForms.Cast(Of Form).ToArray
        Dim seen As New Text.StringBuilder
        ' Recursive: a control's text, then each child's texts, joined by line feeds. A form
        ' captioned "Error" with a label "Invalid Key" yields "Error", a line feed, then "Invalid
        ' Key" and its own trailing line feed.
        Dim texts As Func(Of Control, String) = Function(c) c.Text & vbLf & String.Join(vbLf, c.Controls.Cast(Of Control).Select(Function(child) texts(child)))
        ' The Windows Forms timer ticks on the UI thread while a modal window pumps messages, so
        ' each tick closes any new forms. Disposing the timer at End Using stops it. If the action
        ' opens no window, the result is empty.
        Using timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form).Except(before).ToArray
                                           seen.AppendLine(texts(f))
                                           f.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return seen.ToString
    End Function

    ''' <summary>
    ''' Converts with whatever settings are loaded at the time, so the option tests see their
    ''' changes in the C#.
    ''' </summary>
    Private Shared Function ConvertSnippet(vb As String) As String
        Dim prj As New VBScriptProject(Split(vb, vbCrLf))
        prj.VisualStudioVersion = VisualStudioVersionEnum.VS2019
        prj.DoConversion()
        Return prj.ConvertedText
    End Function

    ''' <summary>
    ''' Used by both option tests: its Else shows where the brace goes, and its class name Sign is
    ''' the substitution target.
    ''' </summary>
    Private Const IfElseSnippet As String = "Public Class Sign" & vbCrLf &
        "    Public Function Value(ByVal n As Integer) As Integer" & vbCrLf &
        "        If n < 0 Then" & vbCrLf & "            Return -1" & vbCrLf & "        Else" & vbCrLf & "            Return 1" & vbCrLf & "        End If" & vbCrLf &
        "    End Function" & vbCrLf & "End Class"

    <Fact>
    Public Sub OptionChangedInTheFormIsShownAgainAfterARestartAndChangesTheCSharp()
        ' The else-on-new-line box starts checked; unchecking it must update the braces preview at
        ' once.
        Dim frm As New frmOptions
        frm.Show()
        Dim chk = Find(Of CheckBox)(frm, "chkNewLineElse")
        Assert.True(chk.Checked)
        chk.Checked = False
        ' the braces preview is the sample of that check box, formatted with the new choice
        Assert.Contains("} else", Find(Of Control)(frm, "seBraces").Text)
        frm.Close()

        ' a new start reads the settings file
        ApplicationSettings.ElseOnNewLine = True
        ApplicationSettings.InitializeSettings()
        Dim frm2 As New frmOptions
        frm2.Show()
        ' It reads False even though ElseOnNewLine was set True just before InitializeSettings, so
        ' the value came back from the settings file.
        Assert.False(Find(Of CheckBox)(frm2, "chkNewLineElse").Checked)
        frm2.Close()
        Assert.Contains("} else", ConvertSnippet(IfElseSnippet))
    End Sub

    <Fact>
    Public Sub StringSubstitutionAddedInTheOptionsAppliesToTheConversion()
        Dim frm As New frmOptions
        frm.Show()
        ' The substitution form adds its entry to the options form's list view.
        Dim ss As New frmStringSubstitution With {.IsAdd = True, .ListView = Find(Of ListView)(frm, "lvStringSubstitutions")}
        ss.Show()
        Find(Of ComboBox)(ss, "cboVBCS").Text = "C# code after conversion"
        Find(Of TextBox)(ss, "txtFind").Text = "Sign"
        Find(Of TextBox)(ss, "txtReplace").Text = "Signum"
        Find(Of CheckBox)(ss, "chkActive").Checked = True
        Find(Of Button)(ss, "btnOk").PerformClick()
        Find(Of Button)(frm, "btnApply").PerformClick()
        frm.Close()

        ' Emptying the in-memory list before InitializeSettings proves the substitution came back
        ' from the settings file.
        ApplicationSettings.StringReplacements = New ArrayList
        ApplicationSettings.InitializeSettings()
        ' The substitution runs on the C# after conversion, turning "class Sign" into "class
        ' Signum".
        Assert.Contains("public class Signum", ConvertSnippet(IfElseSnippet))
    End Sub

    <Fact>
    Public Sub ProblemsReportListsTheProblemsACheckFound()
        Dim dir As String = Path.Combine(m_Folder, "App")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "Legacy.vb"), "Public Class Legacy" & vbCrLf & "    Public Sub Fill()" & vbCrLf & "        On Error Resume Next" & vbCrLf & "    End Sub" & vbCrLf & "End Class" & vbCrLf)
        Dim fileName As String = Path.Combine(dir, "App.vbproj")
        File.WriteAllText(fileName, "<Project ToolsVersion=""4.0"" xmlns=""http://schemas.microsoft.com/developer/msbuild/2003""><PropertyGroup><ProductVersion>8.0.30703</ProductVersion><OutputType>Library</OutputType><RootNamespace>App</RootNamespace><AssemblyName>App</AssemblyName></PropertyGroup>" &
                                    "<ItemGroup><Compile Include=""Legacy.vb"" /></ItemGroup></Project>")
        Dim projectId As Integer = InsertOrFindProject(fileName, VisualStudioVersionEnum.VS2010)
        Dim p As New VBProjectFile(projectId, True)
        p.PopulateKeywordCache()
        ' The problem scan stores what it finds, and the report is printed from those stored
        ' problems.
        p.FindVBCodeProblems()

        ' The report preview is closed automatically, and its texts are what the assertions
        ' search.
        Dim report As String = ClosingWindows(Sub() PrintProblemsBySeverity(projectId, fileName))
        Assert.Contains("Potential Problems by Severity", report)
        Assert.Contains("Project: " & fileName, report)
        Assert.Matches("Legacy\.vb +3 +.*On Error Resume Next", report)
    End Sub

    <Fact>
    Public Sub MovedDatabaseIsUsedAndTheCleanCopyHasNoProjects()
        InsertOrFindProject(Path.Combine(m_Folder, "A.vbproj"), VisualStudioVersionEnum.VS2010)
        ' The trailing separator is kept because DatabaseLocation is compared with it included.
        Dim newPlace As String = Path.Combine(m_Folder, "moved") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(newPlace)
        Dim move As New frmMoveDatabaseFile
        move.Show()
        Find(Of TextBox)(move, "txtTo").Text = newPlace & "vbtocs2.mdb"
        Find(Of Button)(move, "btnCopy").PerformClick()
        move.Close()
        Assert.Equal(newPlace, ApplicationSettings.DatabaseLocation)
        Assert.Equal(newPlace & "vbtocs2.mdb", DatabaseFileName())
        ' The open database is now the moved copy, and it still holds the one project.
        Assert.Equal(1L, ExecSqlReturnFirstRow("SELECT count(*) FROM Project")(0))

        Dim cleanFile As String = Path.Combine(m_Folder, "vbtocs_clean.mdb")
        ' The clean file's name comes from this setting. The Finally removes it even if the form
        ' throws, so it cannot leak into other tests.
        SaveSetting(AppName, "Settings", "VbtocsCleanFileName", cleanFile)
        Try
            Dim clean As New frmCreateVbtocsClean
            clean.Show()
            Find(Of Button)(clean, "btnCreateDb").PerformClick()
            clean.Close()
        Finally
            DeleteSetting(AppName, "Settings", "VbtocsCleanFileName")
        End Try
        ' Making the clean copy leaves the live database's project in place; the clean copy,
        ' opened directly with SQLite, has none.
        Assert.Equal(1L, ExecSqlReturnFirstRow("SELECT count(*) FROM Project")(0))
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=""" & cleanFile & """")
            con.Open()
            Assert.Equal(0L, New Mono.Data.Sqlite.SqliteCommand("SELECT count(*) FROM Project", con).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub ADatabaseMoveThatFailsToCopyKeepsTheDatabaseWhereItWas()
        InsertOrFindProject(Path.Combine(m_Folder, "A.vbproj"), VisualStudioVersionEnum.VS2010)
        Dim move As New frmMoveDatabaseFile
        move.Show()
        ' The target folder does not exist, so the copy fails.
        Find(Of TextBox)(move, "txtTo").Text = Path.Combine(m_Folder, "missing", "vbtocs2.mdb")
        ' The copy's error message is closed by ClosingWindows.
        ClosingWindows(Sub() Find(Of Button)(move, "btnCopy").PerformClick())
        move.Close()
        ' After the failed copy the location is still the temp folder, and the project is still
        ' readable.
        Assert.Equal(m_Folder, ApplicationSettings.DatabaseLocation)
        Assert.Equal(1L, ExecSqlReturnFirstRow("SELECT count(*) FROM Project")(0))
    End Sub

    <Fact>
    Public Sub CopyToAccessTakesARowWithANullFirstColumnAndSkipsATableItCannotClear()
        Dim frm As New frmCopyAccessToSqlServer
        frm.Show()
        ' The server connection string is opened with the SQLite provider here. It seeds a
        ' MccResults row whose Machine is NULL and a machine PC2.
        Using con As New Mono.Data.Sqlite.SqliteConnection(SqlServerConnectionString()), cmd As New Mono.Data.Sqlite.SqliteCommand("INSERT INTO MccResults (Machine, Total) VALUES (NULL, 1); INSERT INTO MccMachine (Machine, NbrProcesses) VALUES ('PC2', 4)", con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
        ' The local MccMachine can't be cleared, as when a foreign key refers to it.
        ExecSql("INSERT INTO MccMachine (Machine, NbrProcesses) VALUES ('PC1', 2)")
        ' The trigger aborts every delete on the local MccMachine table.
        ExecSql("CREATE TRIGGER KeepMachines BEFORE DELETE ON MccMachine BEGIN SELECT RAISE(ABORT, 'referenced'); END")
        Find(Of RadioButton)(frm, "rbCopySqlServerToAccess").Checked = True
        ClosingWindows(Sub() Find(Of Button)(frm, "btnCopy").PerformClick())
        frm.Close()
        ' The row with the NULL first column was copied.
        Assert.Equal(1L, ExecSqlReturnFirstRow("SELECT count(*) FROM MccResults WHERE Machine IS NULL AND Total = 1")(0))
        ' group_concat of the single row gives "PC1": PC2 never arrived because the table could
        ' not be cleared.
        Assert.Equal("PC1", ExecSqlReturnFirstString("SELECT group_concat(Machine) FROM MccMachine"))
    End Sub

    <Fact>
    Public Sub InvalidRegistrationCodeIsRefusedAndTheProgramStaysATrial()
        Dim frm As New frmEnterRegistrationCode
        frm.Show()
        Find(Of TextBox)(frm, "txtName").Text = "A. User"
        Find(Of TextBox)(frm, "txtOrganizationName").Text = "Org"
        Find(Of TextBox)(frm, "txtEmail").Text = "a@example.org"
        Find(Of TextBox)(frm, "txtCode").Text = "P" & New String("7"c, 24)
        ' The refusal message is captured from the window that ClosingWindows closes.
        Dim shown As String = ClosingWindows(Sub() Find(Of Button)(frm, "btnOk").PerformClick())
        frm.Close()
        Assert.Contains("Invalid Key", shown)
        ' After the refusal the settings still say unregistered, and the program still counts as a
        ' trial.
        Assert.False(ApplicationSettings.Registered)
        Assert.True(ModCommon.IsTrialVersion)
    End Sub

End Class
