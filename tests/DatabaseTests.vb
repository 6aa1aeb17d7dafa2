Imports vbtocs

''' <summary>
''' The database: a SQLite file made from the shipped schema script in a temporary folder, reached
''' through ModOleDb, ModDatabaseCommon and ModDatabase; and the SQL Server stand-in's catalog,
''' reached the same way with IsSqlServer on.
''' </summary>
Public Class DatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID in "N" format (32 hex digits) gives each test instance a folder of its own.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "DatabaseTests" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ApplicationSettings.SettingsFileName = Path.Combine(m_Folder, "Settings.xml")
        ApplicationSettings.DatabaseLocation = m_Folder & Path.DirectorySeparatorChar
        ApplicationSettings.IsSqlServer = False
        ' With IsSqlServer False, OpenDatabase builds the database file in m_Folder. It runs under
        ' WithinAMinute so a message box cannot hang the constructor.
        WithinAMinute(Sub() Assert.True(OpenDatabase()))
    End Sub

    ' A failing statement can show a message box, which would wait for a click forever.
    Private Sub WithinAMinute(work As Action)
        ' The work runs on a background thread, so the process can still exit if the thread stays
        ' blocked on a message box. An exception from the work, including a failed assertion, is
        ' captured and thrown again on the test thread. If Join returns False after 60000 ms, the
        ' test fails with the given text.
        Dim failure As Exception = Nothing
        Dim worker As New Threading.Thread(Sub()
                                               Try
                                                   work()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub) With {.IsBackground = True}
        worker.Start()
        Assert.True(worker.Join(60000), "no answer within a minute (a message box is up)")
        If failure IsNot Nothing Then Throw failure
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDatabase()
        ' IsSqlServer and DatabaseLocation go back to their defaults, so the next test starts from
        ' the file database. The current directory leaves m_Folder before the folder is deleted.
        ApplicationSettings.IsSqlServer = False
        ApplicationSettings.DatabaseLocation = ""
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(m_Folder, True)
    End Sub

    <Fact>
    Public Sub EachPreparedStatementRunsOnTheScriptSchema()
        ' The file exists because OpenDatabase created it from the schema script.
        Assert.True(File.Exists(DatabaseFileName()))
        Dim projectId As Integer = InsertOrFindProject("c:\src\App\App.vbproj", VisualStudioVersionEnum.VS2010)
        InsertFileRow("c:\src\App\Form1.vb", "Form1.vb", "Convert", "Form1.cs")
        Dim fileId As Integer = GetFileId("c:\src\App\Form1.vb")
        Assert.NotEqual(0, fileId)
        InsertProjectFile(projectId, fileId)
        ' The relations come back as an ArrayList of file ids.
        Assert.Equal(New ArrayList From {fileId}, GetProjectFileRelations(projectId))
        DeleteProjectFile(projectId, fileId)
        Assert.Empty(GetProjectFileRelations(projectId))

        UpdateProjectStatus(projectId, ProjectStatus.Converted_With_Errors)
        Assert.Equal(CInt(ProjectStatus.Converted_With_Errors), GetProjectStatusId(projectId))
        UpdateProjectVisualStudioVersion(projectId, VisualStudioVersionEnum.VS2015)
        Dim name As String = "", version As String = ""
        ' GetProjectNameVersion gives only the file name, with the version as the text "2015".
        ' GetProjectFullNameVersion gives the whole path.
        GetProjectNameVersion(projectId, name, version)
        Assert.Equal({"App.vbproj", "2015"}, {name, version})
        GetProjectFullNameVersion(projectId, name, version)
        Assert.Equal("c:\src\App\App.vbproj", name)
        UpdateProjectTargetNames(projectId, "c:\out\App.csproj", "c:\out\", "App.csproj")
        Dim targetProject As String = "", targetDir As String = "", targetFile As String = "", override As Boolean = True
        ' override starts as True, so the False below shows the call really wrote it.
        GetProjectTargetNames(projectId, targetProject, targetDir, targetFile, override)
        Assert.Equal({"c:\out\App.csproj", "c:\out\", "App.csproj"}, {targetProject, targetDir, targetFile})
        Assert.False(override)

        UpdateProjectVBLinesOfCode(projectId, 5)
        UpdateProjectStats(10, 12, 1, 2, 3, 4, 0.5, projectId, 2)
        UpdateProjectConversionStats(projectId, 3.5)
        Dim vbLines, csLines, csErrorLines As Integer
        GetProjectLines(projectId, vbLines, csLines, csErrorLines)
        ' UpdateProjectStats ran after UpdateProjectVBLinesOfCode, so its 10 replaces the 5. The
        ' first three stats come back as VB, C# and C# error lines.
        Assert.Equal({10, 12, 1}, {vbLines, csLines, csErrorLines})
        Dim project As Hashtable = GetRow("Project", projectId)
        ' GetRow returns typed values: ElapsedTime as a Double (3.5 from
        ' UpdateProjectConversionStats) and LastConvertedDate as a Date.
        Assert.Equal(3.5, project("ElapsedTime"))
        Assert.Equal(3.5, GetDouble(ExecSqlReturnFirstRow("SELECT ElapsedTime FROM Project WHERE Id = " & projectId), 0))
        Assert.IsType(Of Date)(project("LastConvertedDate"))
        UpdateFileStats(7, 8, 0, 1, 1, 0, 1.0, fileId)
        ' The second argument of UpdateFileStats, 8, is stored as CSLinesOfCode.
        Assert.Equal(8, GetRow("File", fileId)("CSLinesOfCode"))

        InsertProblem(projectId, ProblemTypes.Invalid_Project_File, "x")
        InsertFileLevelProblem(projectId, ProblemTypes.Missing_Assembly, fileId, "y")
        InsertLineLevelProblem(projectId, ProblemTypes.On_Error_Resume_Next, fileId, 3, "On Error Resume Next", "z")
        ' The project-level, file-level and line-level problems all count toward the project's 3.
        Assert.Equal(3, GetNbrProblems(projectId))
        DeleteProblems(projectId)
        Assert.Equal(0, GetNbrProblems(projectId))
        InsertNote(ConversionNoteType.New_added, fileId, projectId, 1, "b", "a", 2, "v")
        Assert.Equal(1, GetNbrNotes(projectId))
        DeleteNotes(projectId)
        Assert.Equal(0, GetNbrNotes(projectId))
        InsertCompilerError(projectId, fileId, 2, 2, 5, "CS0029", "text", "Form1.cs", False, 3, 4, "v", "b", "a", 1, 2, 0)
        ' The one error counts both for the project and for the file.
        Assert.Equal({1, 1}, {GetNbrCompilerErrors(projectId), GetNbrCompilerErrorsForFile(fileId, projectId)})
        DeleteCompilerErrors(projectId)
        Assert.Equal(0, GetNbrCompilerErrors(projectId))
        InsertVBCompilerError(projectId, fileId, 1, "BC30451", "text", "Form1.vb", True, 3, "x = y")
        ' The True passed for the warning flag is stored as 1.
        Assert.Equal(1, ExecSqlReturnFirstInt("SELECT count(*) FROM VBCompilerError WHERE IsWarning = 1 AND ProjectId = " & projectId))
        DeleteVBCompilerErrors(projectId)
        Assert.Equal(0, ExecSqlReturnFirstInt("SELECT count(*) FROM VBCompilerError"))

        ' A fresh name makes GetAssemblyId add a new row. Its id is non-zero and matches the
        ' stored row, and the extension-method count for it is -1.
        Dim assemblyName As String = "DatabaseTests" & Guid.NewGuid.ToString("N")
        Dim assemblyId As Integer = GetAssemblyId(assemblyName)
        Assert.NotEqual(0, assemblyId)
        Assert.Equal(assemblyId, ExecSqlReturnFirstInt("SELECT Id FROM Assembly WHERE AssemblyName = " & SqlString(assemblyName)))
        Assert.Equal(-1, GetNbrExtensionMethodsForAssembly(assemblyName))
    End Sub

    <Fact>
    Public Sub ExecSqlRunsOnTheConnectionItIsGiven()
        ' This is a second SQLite file with its own connection. ExecSql given that connection
        ' creates the table there, and the main database's catalog still shows no such table.
        Using other As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(m_Folder, "other.db"))
            other.Open()
            ExecSql("CREATE TABLE OtherOnly (Id INTEGER)", other)
            Using cmd As New Mono.Data.Sqlite.SqliteCommand("SELECT count(*) FROM sqlite_master WHERE name = 'OtherOnly'", other)
                ' SQLite's count(*) comes back from ExecuteScalar as a Long, hence 1L.
                Assert.Equal(1L, cmd.ExecuteScalar())
            End Using
        End Using
        Assert.Equal(0, ExecSqlReturnFirstInt("SELECT count(*) FROM sqlite_master WHERE name = 'OtherOnly'"))
    End Sub

    <Fact>
    Public Sub ProjectsAndProjectListsAreFoundCreatedAndDeleted()
        Dim projectId As Integer = InsertOrFindProject("c:\src\Lib\Lib.vbproj", VisualStudioVersionEnum.VS2008)
        ' A second call without a version finds the same id. TargetFileName is derived from the
        ' source name: Lib.vbproj becomes Lib.csproj.
        Assert.Equal(projectId, InsertOrFindProject("c:\src\Lib\Lib.vbproj"))
        Assert.Equal("Lib.csproj", GetRow("Project", projectId)("TargetFileName"))

        Dim groupId As Integer = GetOrInsertProjectGroupNamed("List A")
        Assert.Equal(groupId, GetOrInsertProjectGroupNamed("List A"))
        ' Adding by path also creates the Two.vbproj project, which did not exist before, giving 2
        ' entries. GetProjectsInProjectGroup maps each project id to its version.
        InsertProjectGroupProject(groupId, "c:\src\Lib\Lib.vbproj")
        InsertProjectGroupProject(groupId, "c:\src\Two\Two.vbproj")
        Assert.Equal(2, GetProjectsInProjectGroup(groupId).Count)
        Assert.Equal(VisualStudioVersionEnum.VS2008, GetProjectsInProjectGroup(groupId)(projectId))
        ' This overload takes the group by name and creates "List B".
        InsertProjectGroupProject("List B", projectId)
        Assert.Equal(projectId, GetProjectIdsInProjectGroup(GetProjectGroupNamed("List B"))(0))
        DeleteProjectGroupProject(groupId, "c:\src\Lib\Lib.vbproj")
        Assert.Equal(1, GetProjectIdsInProjectGroup(groupId).Count)
        DeleteProjectGroup(groupId)
        Assert.Equal(0, GetProjectGroupNamed("List A"))
        ' Deleting group A removes the group and its rows, but List B's row remains, and so does
        ' the project itself.
        Assert.Equal(1, ExecSqlReturnFirstInt("SELECT count(*) FROM ProjectGroupProject"))
        Assert.Equal(projectId, ModDatabaseCommon.FindProject("c:\src\Lib\Lib.vbproj"))
    End Sub

    <Fact>
    Public Sub AProblemANoteAndACompilerErrorAreWrittenAndReadBack()
        Dim projectId As Integer = InsertOrFindProject("c:\src\App\App.vbproj", VisualStudioVersionEnum.VS2010)
        InsertFileRow("c:\src\App\Form1.vb", "Form1.vb", "Convert", "Form1.cs")
        Dim fileId As Integer = GetFileId("c:\src\App\Form1.vb")

        InsertProjectProblem(projectId, ProblemTypes.Missing_Assembly, SubstituteLongDescription(ProblemTypes.Missing_Assembly, "Foo.dll"))
        ' vProblems shows severity and problem type as text. The description has "Foo.dll"
        ' substituted in.
        Dim problem As DataRow = ExecSqlReturnFirstRow("SELECT Severity, Problem, Description FROM vProblems WHERE ProjectId = " & projectId)
        Assert.Equal({"High", "Missing Assembly"}, {problem(0), problem(1)})
        Assert.Contains("Foo.dll", CStr(problem(2)))
        Assert.Equal(ModCommon.ProblemSeverity.High, GetProblemSeverity(ProblemTypes.Missing_Assembly))

        InsertNote(ConversionNoteType.Return_inserted, fileId, projectId, 12, "}", "return;", 9, "End Function")
        ' GetIdentity gives the id of the note just inserted.
        Dim note As Hashtable = GetRow("ConversionNote", GetIdentity())
        Assert.Equal({"return;", "End Function"}, {note("AfterLineText"), note("VBLineText")})
        Assert.Equal(1, GetNbrNotesForFile(projectId, fileId))
        Assert.Equal(ModCommon.ConversionNoteSeverity.Low, GetNoteSeverity(ConversionNoteType.Return_inserted))

        Dim typeId As Integer = GetCompilerErrorTypeId("CS9999", True)
        ' A lower-case code with a trailing space resolves to the same type id as "CS9999".
        Assert.Equal(typeId, GetCompilerErrorTypeId("cs9999 ", True))
        Assert.NotEqual(GetCompilerErrorTypeId("CS0029", False), typeId)
        UpdateProjectStats(10, 12, 1, 0, 1, 1, 0.9, projectId, 3)
        InsertCompilerError(projectId, fileId, typeId, 3, 5, "CS9999", "Cannot convert", "Form1.cs", True, 14, 9, "End Function", "b", "a", 1, 2, 0)
        ' vCompilerErrors exposes bracketed column names. Its C# line number is the 14 passed
        ' above.
        Dim compilerError As DataRow = ExecSqlReturnFirstRow("SELECT [Error Nbr], [Error Message], [C# Line Nbr] FROM vCompilerErrors WHERE ProjectId = " & projectId)
        Assert.Equal({"CS9999", "Cannot convert"}, {compilerError(0), compilerError(1)})
        Assert.Equal(14, CInt(compilerError(2)))
    End Sub

    <Fact>
    Public Sub ACompilerErrorCodeFirstMetInLowerCaseIsAddedOnce()
        Dim typeId As Integer = 0
        WithinAMinute(Sub() typeId = GetCompilerErrorTypeId("cs9998", False))
        Assert.NotEqual(0, typeId)
        ' One call adds exactly one row for the lower-case code.
        Assert.Equal(1, CInt(ExecSqlReturnFirstRow("SELECT COUNT(*) FROM CompilerErrorType WHERE ErrorCode = 'cs9998'")(0)))
    End Sub

    <Fact>
    Public Sub ARowValueOfOnlyAMinusSignIsWrittenAsText()
        ' A value that is only "-" is stored as text, so the group is found again by that name.
        InsertRow(New Hashtable From {{"Name", "-"}}, "ProjectGroup")
        Assert.NotEqual(0, GetProjectGroupNamed("-"))
    End Sub

    <Fact>
    Public Sub TheSqlServerStandInRunsTheTSqlAndStoredProceduresTheProgramSends()
        WithinAMinute(AddressOf RunTheConversionOfAProjectListOnTheServer)
    End Sub

    Private Sub RunTheConversionOfAProjectListOnTheServer()
        ' The file database is closed before switching. OpenDatabase then creates the server
        ' catalog at SqlServer\vbtocs.db inside m_Folder.
        CloseDatabase()
        ApplicationSettings.IsSqlServer = True
        Assert.True(OpenDatabase())
        Assert.True(File.Exists(Path.Combine(m_Folder, "SqlServer", "vbtocs.db")))
        Dim groupId As Integer = GetOrInsertProjectGroupNamed("Run")
        Dim p1 As Integer = InsertProjectGroupProject(groupId, "c:\src\A\A.vbproj")
        Dim p2 As Integer = InsertProjectGroupProject(groupId, "c:\src\B\B.vbproj")
        ' Both projects get VSVersion '2010', so the requests for version "2010" below can match
        ' either one.
        ExecSql("UPDATE Project SET VSVersion = '2010'")

        ' Starting the run counts the group's 2 projects. The run's status is 'Running', and both
        ' projects are 'not started'.
        ExecSql("EXEC dbo.StartMccRun " & groupId)
        Dim run As DataRow = ExecSqlReturnFirstRow("select top 1 MccRunId, NbrProjects from dbo.mccrun order by starttime desc")
        Dim runId As Integer = CInt(run(0))
        Assert.Equal(2, CInt(run(1)))
        Assert.Equal(runId, ExecSqlReturnFirstInt("select top 1 MccRunId from dbo.mccrun where status = 'Running'", Nothing))
        Assert.Equal(2, CInt(ExecSqlReturnFirstRow("select vsversion, COUNT(*) from dbo.mccproject where status = 'not started' group by vsversion order by COUNT(*) desc")(1)))

        ' Process 100 on PC1 asks for a project of version 2010 and is assigned p1 first. Once p1
        ' is done, the next request takes p2.
        ExecSql(String.Format("EXEC GetProjectIdToConvert {0},{1},{2},{3}", 100, SqlString("PC1"), runId, "2010"))
        Assert.Equal(p1, ExecSqlReturnFirstInt(String.Format("select top 1 projectid from mccassignedproject where mccrunid = {0} and machine = {1} and processid = {2}", runId, SqlString("PC1"), 100), Nothing))
        UpdateProjectStatus(p1, ProjectStatus.Converted_Successfully)
        ExecSql(String.Format("exec ProjectDoneConverting {0},{1}", runId, p1))
        ExecSql(String.Format("EXEC GetProjectIdToConvert {0},{1},{2},{3}", 100, SqlString("PC1"), runId, "2010"))
        ' The apostrophe, "top 1" and "with (nolock)" inside the message are escaped by SqlString
        ' and come back unchanged.
        ExecSql(String.Format("exec insertmccexception {0},{1},{2}", runId, p2, SqlString("it's top 1 with (nolock)")))
        ExecSql("EXEC dbo.ConversionResults " & runId)
        ' Rows come in resultsorder, with the machine row before the Total row. p1 counts as
        ' Successful and p2, which has the exception, counts in Errors+CantConvert, not in
        ' Converting.
        Dim results As DataRowCollection = ExecSqlReturnDataRows("select Machine, Converting, Successful, Errors+CantConvert, Total from MccResults order by resultsorder, machine")
        Assert.Equal({"PC1", "0", "1", "1", "2"}, results(0).ItemArray.Select(Function(v) CStr(v)).ToArray)
        Assert.Equal({"Total", "0", "1", "1", "2"}, results(1).ItemArray.Select(Function(v) CStr(v)).ToArray)
        Assert.Equal("it's top 1 with (nolock)", ExecSqlReturnFirstString("SELECT Message FROM MccException"))
        ExecSql("EXEC dbo.CompleteConversion " & runId)
        Assert.Equal("Completed", ExecSqlReturnFirstString("select status from dbo.mccrun where mccrunid = " & runId))
        ' StopConversion after CompleteConversion changes the status again, from Completed to
        ' Cancelled.
        ExecSql("EXEC dbo.StopConversion " & runId)
        Assert.Equal("Cancelled", ExecSqlReturnFirstString("select status from dbo.mccrun where mccrunid = " & runId))

        InsertProblem(p1, ProblemTypes.Resume_Next, "")
        InsertNote(ConversionNoteType.New_added, 0, p1, 1, "", "", 1, "")
        ' DeleteProblemsNotesErrors clears both the problem and the note of p1.
        DeleteProblemsNotesErrors(p1)
        Assert.Equal({0, 0}, {GetNbrProblems(p1), GetNbrNotes(p1)})

        AssemblyDoesntHaveExtensionMethods("System.Foo")
        ' The second call for the same assembly adds no second row.
        AssemblyDoesntHaveExtensionMethods("System.Foo")
        Assert.True(DoesAssemblyNotHaveExtensionMethods("System.Foo"))
        Assert.Equal(1, ExecSqlReturnFirstInt("select count(*) from [AssembliesWithoutExtensionMethods] with (nolock)"))
        Assert.Equal(1, ExecSqlReturnFirstInt("select count(*) from information_schema.tables where TABLE_TYPE = 'BASE TABLE' and table_name = 'MccRun'"))
        ' Of the two project paths, A's is the minimum.
        Assert.Equal("c:\src\A\A.vbproj", ExecSqlReturnFirstString("select min(convert(varchar(8000), Name)) from Project"))
        InsertSideBySideCode(1, "Dim x", 1, "int x;")
        ' Truncating after IDENTITY_INSERT ON empties SideBySideCode.
        ExecSql("SET IDENTITY_INSERT [SideBySideCode] ON")
        ExecSql("truncate table [SideBySideCode]")
        Assert.Equal(0, ExecSqlReturnFirstInt("select count(*) from SideBySideCode"))
    End Sub

End Class
