#Region "Imports"

Imports Mono.Data.Sqlite
Imports System.Xml
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32

#End Region

''' <summary>
''' Data access for the converter over one shared SQLite connection, Con, to either the local
''' database file or the SQL Server stand-in's catalog. It holds prepared commands for notes,
''' problems, compiler errors, files and project stats, and runs ad hoc SQL either on Con or by
''' handing it to another process.
''' </summary>
Public Module ModOleDb

    ''' <summary>
    ''' Read once while the module initialises, when the two remote connection strings below are
    ''' built from it, so assigning a new value later leaves SQL_CONN_STRING_REMOTE and
    ''' BULK_COPY_CONN_STRING_REMOTE unchanged.
    ''' </summary>
    Public REMOTE_COMPUTER As String = "192.168.1.146"

    ''' <summary>
    ''' SQLite and SQL Server both take plain "DELETE". PrepareStatements concatenates the value into
    ''' every delete command, so it must hold the right form before those commands are built.
    ''' </summary>
    Public DELETE_COMMAND As String = "DELETE"
    ''' <summary>
    ''' Neither server string is opened as it stands: SqlServerConnectionString passes whichever one
    ''' IsSqlServerLocal selects to SqlServerStandIn.ConnectionString, together with the folder of
    ''' the local database file.
    ''' </summary>
    Private SQL_CONN_STRING_LOCAL As String = "Provider=SQLOLEDB;Data Source=.;Initial Catalog=vbtocs;Integrated Security=SSPI;Connect Timeout=1000"
    Private SQL_CONN_STRING_REMOTE As String = "Provider=SQLOLEDB;Data Source=" & REMOTE_COMPUTER & ";Initial Catalog=vbtocs;User Id=sa;Password=<password>;Connect Timeout=1000"

    ''' <summary>
    ''' The bulk-copy strings take the same route through SqlServerStandIn.ConnectionString via
    ''' BulkCopyConnectionString, chosen by IsSqlServerLocal alone, whatever IsSqlServer says.
    ''' </summary>
    Public BULK_COPY_CONN_STRING_LOCAL As String = "Data Source=.;Initial Catalog=vbtocs;Persist Security Info=True;User ID=sa;Password=<password>"
    Private BULK_COPY_CONN_STRING_REMOTE As String = "Data Source=" & REMOTE_COMPUTER & ";Initial Catalog=vbtocs;Persist Security Info=True;User ID=sa;Password=<password>"
    ''' <summary>
    ''' Shared connection used by every prepared command and by ExecSql. Each reader opened on it
    ''' must be closed before the next command runs.
    ''' </summary>
    Public Con As SqliteConnection
    ''' <summary>
    ''' Opened on the first BulkCopyConnection call and kept for the rest of the process;
    ''' CloseDatabase and OpenDatabase leave it alone.
    ''' </summary>
    Private BulkCopyCon As SqliteConnection
    Public Const IS_LOGGING As Boolean = False
    Private LogSw As StreamWriter
    ''' <summary>
    ''' Window that ExecRemoteSql and ExecRemoteSqlReturnDataTable send their messages to; its
    ''' default is a zero handle, so it has to be set before ExecuteSqlRemotely is turned on.
    ''' </summary>
    Public Handle As IntPtr = Nothing
    ''' <summary>
    ''' Affects only ExecSql(sql) and ExecSqlReturnDataTable(sql); the prepared-command wrappers,
    ''' GetRow, BasicExecuteSql and the overloads that take a connection always run locally.
    ''' </summary>
    Public ExecuteSqlRemotely As Boolean = False
    ''' <summary>
    ''' Built by plain concatenation, so ApplicationStartupPath() has to end with a path separator
    ''' for the file to land inside that folder.
    ''' </summary>
    Public LOCK_LOG As String = ApplicationStartupPath() & "lock.txt"
    ''' <summary>
    ''' Counts every failed lock attempt made in ExecuteCommand, across all calls; ExecSql's lock
    ''' retries are not counted, and nothing in this module resets it.
    ''' </summary>
    Public NbrLocks As Integer
    ''' <summary>
    ''' Declared without a type, so it is an Object holding 0; every command built in this module
    ''' takes it as its CommandTimeout, so changing it here changes them all at once.
    ''' </summary>
    Private COMMAND_TIMEOUT = 0

    ''' <summary>
    ''' Closes only Con; the export and bulk-copy connections stay open. Con keeps its object, so
    ''' the prepared commands stay bound to the closed connection until OpenDatabase replaces it and
    ''' prepares them again. A close error is shown in a message box and swallowed.
    ''' </summary>
    Public Sub CloseDatabase()
        Try
            If Con IsNot Nothing Then
                Con.Close()
            End If
        Catch ex As Exception
            MsgBox("Error Closing Database: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Created and opened on the first ExportXmlConnection call and reused after; its connection
    ''' string is fixed at that moment, and CloseDatabase never touches it, so exports stay apart
    ''' from readers opened on Con.
    ''' </summary>
    Private _ExportXmlCon As SqliteConnection

    ''' <summary>
    ''' Unlike NewOpenConnection, the IsSqlServer branch neither creates the catalog file nor sets
    ''' DELETE_COMMAND, so with that setting on it relies on OpenDatabase having run first.
    ''' </summary>
    Public Function ExportXmlConnection() As SqliteConnection
        If _ExportXmlCon Is Nothing Then
            _ExportXmlCon = New SqliteConnection
            If ApplicationSettings.IsSqlServer Then
                _ExportXmlCon.ConnectionString = SqlServerConnectionString()
            Else
                ' The folder is created before the existence check so CreateDatabase has somewhere
                ' to write; a file that already exists is opened as it is, whatever schema it
                ' holds.
                Dim fileName = DatabaseFileName()
                CreateDirectoryIfNeeded(fileName)
                ' On first use, a missing database is created from the schema script.
                If Not System.IO.File.Exists(fileName) Then
                    CreateDatabase(fileName)
                End If
                _ExportXmlCon.ConnectionString = AccessConnectionString()
            End If
            _ExportXmlCon.Open()
        End If
        Return _ExportXmlCon
    End Function
    ''' <summary>
    ''' Each call returns a new, open connection that the caller owns; OpenDatabase stores it in
    ''' Con. IsSqlServer picks the target: the catalog file that SqlServerStandIn.CatalogFileName
    ''' derives from the server connection string, or the local file from DatabaseFileName. Either
    ''' way a missing file is first built by CreateDatabase from the schema script.
    ''' </summary>
    Public Function NewOpenConnection() As SqliteConnection
        Dim con As New SqliteConnection
        If ApplicationSettings.IsSqlServer Then
            con.ConnectionString = SqlServerConnectionString()
            ' Set here, before OpenDatabase calls PrepareStatements, because each delete command's
            ' text is built from DELETE_COMMAND at prepare time and doesn't change afterwards.
            DELETE_COMMAND = "DELETE"
            ' The stand-in's catalog is made from the same script as the local database.
            CreateDirectoryIfNeeded(SqlServer.SqlServerStandIn.CatalogFileName(con.ConnectionString))
            If Not System.IO.File.Exists(SqlServer.SqlServerStandIn.CatalogFileName(con.ConnectionString)) Then
                CreateDatabase(SqlServer.SqlServerStandIn.CatalogFileName(con.ConnectionString))
            End If
        Else
            Dim fileName = DatabaseFileName()
            CreateDirectoryIfNeeded(fileName)
            If Not System.IO.File.Exists(fileName) Then
                CreateDatabase(fileName)
            End If
            con.ConnectionString = AccessConnectionString()
        End If
        ' Opened last, once the connection string is set and the file exists; an error here goes
        ' to the caller, which for OpenDatabase means a message box and a False result.
        con.Open()
        Return con
    End Function

    ''' <summary>
    ''' The connection string is computed only on the first call, so later changes to
    ''' IsSqlServerLocal or DatabaseLocation don't reach the cached connection.
    ''' </summary>
    Public Function BulkCopyConnection() As SqliteConnection
        If BulkCopyCon Is Nothing Then
            BulkCopyCon = New SqliteConnection(BulkCopyConnectionString)
            BulkCopyCon.Open()
        End If
        Return BulkCopyCon
    End Function

    ''' <summary>
    ''' The local database is a SQLite file. The path is wrapped in double quotes so that spaces in
    ''' it survive.
    ''' </summary>
    Public Function AccessConnectionString() As String
        Return "Data Source=""" &
            DatabaseFileName() &
            """"
    End Function

    ''' <summary>
    ''' SQL Server can't be had here: its stand-in maps the server connection string to the SQLite
    ''' connection string of its catalog file, kept beside the local database.
    ''' </summary>
    Public Function SqlServerConnectionString() As String
        If ApplicationSettings.IsSqlServerLocal Then
            Return SqlServer.SqlServerStandIn.ConnectionString(SQL_CONN_STRING_LOCAL, Path.GetDirectoryName(DatabaseFileName()))
        End If
        Return SqlServer.SqlServerStandIn.ConnectionString(SQL_CONN_STRING_REMOTE, Path.GetDirectoryName(DatabaseFileName()))

    End Function

    Public Function BulkCopyConnectionString() As String
        If ApplicationSettings.IsSqlServerLocal Then
            Return SqlServer.SqlServerStandIn.ConnectionString(BULK_COPY_CONN_STRING_LOCAL, Path.GetDirectoryName(DatabaseFileName()))
        End If
        Return SqlServer.SqlServerStandIn.ConnectionString(BULK_COPY_CONN_STRING_REMOTE, Path.GetDirectoryName(DatabaseFileName()))
    End Function

    ''' <summary>
    ''' Joins folder and a fixed file name by plain concatenation, so DatabaseLocation must end with
    ''' a separator: C:\data\ gives C:\data\vbtocs2.mdb, while C:\data gives C:\datavbtocs2.mdb. An
    ''' empty location falls back to CommonApplicationDataPath().
    ''' </summary>
    Public Function DatabaseFileName() As String
        If ApplicationSettings.DatabaseLocation = "" Then
            Return CommonApplicationDataPath() & "vbtocs2.mdb"
        End If
        Return ApplicationSettings.DatabaseLocation & "vbtocs2.mdb"
    End Function

    ''' <summary>
    ''' Creates the database by running the schema script shipped next to the program (vbtocs.sql:
    ''' tables, views and lookup rows). Any failure is only shown in a message box, so the caller
    ''' carries on and fails later when the connection is used.
    ''' </summary>
    Private Sub CreateDatabase(ByVal fileName As String)
        Try
            ' The whole script is passed as one command text, so ExecuteNonQuery steps through
            ' every statement in it in turn; the script path is also joined by plain concatenation
            ' onto ApplicationStartupPath().
            Dim script As String = File.ReadAllText(ApplicationStartupPath() & "vbtocs.sql")
            Using con As New SqliteConnection("Data Source=""" & fileName & """")
                con.Open()
                Dim cmd As New SqliteCommand(script, con)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Stores the new connection in Con before preparing, without closing what Con held, so callers
    ''' that reopen call CloseDatabase first. If PrepareStatements throws partway, Con is already
    ''' the new connection while the commands not yet rebuilt still point at the old one, and the
    ''' result is False. ExecuteCommand, ExecSql and GetFileId reopen through here without checking
    ''' that result.
    ''' </summary>
    Public Function OpenDatabase() As Boolean
        Try
            Con = NewOpenConnection()
            PrepareStatements()
            Return True
        Catch ex As Exception
            MsgBox("Error Opening Database: " & ex.ToString())
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Module-level so the wrappers below reuse them. PrepareStatements replaces every one on each
    ''' OpenDatabase, so a command object held across a reopen is no longer the one the field holds.
    ''' </summary>
    Private insertNoteCmd, deleteProblemsCmd, updateProjectStatusCmd, updateProjectVisualStudioVersionCmd As SqliteCommand
    Private deleteNotesCmd, deleteErrorsCmd, deleteVBErrorsCmd As SqliteCommand
    Private getNbrProblemsCmd, getNbrNotesCmd, getNbrErrorsCmd, getNbrErrorsForFileCmd As SqliteCommand
    Private getExtensionMethodsCmd As SqliteCommand
    Private insertProblemCmd, updateProjectConversionCmd, updateProjectTargetNamesCmd As SqliteCommand
    Private updateProjectVBLinesCmd As SqliteCommand
    Private updateProjectStatsCmd, updateFileStatsCmd As SqliteCommand
    Private insertFileProblemCmd, insertLineProblemCmd As SqliteCommand
    Private getAssemblyIdCmd, insertAssemblyCmd, getIdentityCmd As SqliteCommand
    Private findFileCmd, insertFileCmd As SqliteCommand
    Private insertProjectFileCmd, deleteProjectFileCmd As SqliteCommand
    Private getProjectLinesCmd, getProjectNameVersionCmd, getProjectFullNameVersionCmd As SqliteCommand
    Private getProjectTargetNamesCmd, getProjectStatusCmd As SqliteCommand
    Private insertCompilerErrorCmd, insertVBCompilerErrorCmd As SqliteCommand

    ''' <summary>
    ''' Builds every prepared command on Con; call it again whenever Con is replaced. SQLite binds
    ''' "?" placeholders by position, so the parameter names are just labels and the Add order
    ''' must match the placeholder order in the SQL. VarChar parameters carry an explicit size
    ''' because Prepare needs one for variable-length types. Each parameter gets a typed placeholder
    ''' value before Prepare, and callers overwrite all of them before each execute.
    ''' </summary>
    Public Sub PrepareStatements()
        ' Eight placeholders and eight parameters in the same order; the labels VBLineNbr and
        ' VBLineText differ in case from the column names, which doesn't matter because binding
        ' goes by position.
        insertNoteCmd = New SqliteCommand("INSERT INTO ConversionNote (ConversionNoteTypeId, FileId, ProjectId, LineNbr, BeforeLineText, AfterLineText, VbLineNbr, VbLineText) values (?,?,?,?,?,?,?,?)", Con)
        insertNoteCmd.CommandTimeout = COMMAND_TIMEOUT
        insertNoteCmd.Parameters.Add("ConversionNoteTypeId", DbType.Int32)
        insertNoteCmd.Parameters.Add("FileId", DbType.Int32)
        insertNoteCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertNoteCmd.Parameters.Add("LineNbr", DbType.Int32)
        insertNoteCmd.Parameters.Add("BeforeLineText", DbType.String, 65535)
        insertNoteCmd.Parameters.Add("AfterLineText", DbType.String, 65535)
        insertNoteCmd.Parameters.Add("VBLineNbr", DbType.Int32)
        insertNoteCmd.Parameters.Add("VBLineText", DbType.String, 65535)
        insertNoteCmd.Parameters(0).Value = 0
        insertNoteCmd.Parameters(1).Value = 0
        insertNoteCmd.Parameters(2).Value = 0
        insertNoteCmd.Parameters(3).Value = 0
        insertNoteCmd.Parameters(4).Value = ""
        insertNoteCmd.Parameters(5).Value = ""
        insertNoteCmd.Parameters(6).Value = 0
        insertNoteCmd.Parameters(7).Value = ""
        insertNoteCmd.Prepare()

        'Problems, notes, errors
        deleteProblemsCmd = New SqliteCommand(DELETE_COMMAND & " FROM problem WHERE projectid = ?", Con)
        deleteProblemsCmd.CommandTimeout = COMMAND_TIMEOUT
        deleteProblemsCmd.Parameters.Add("ProjectId", DbType.Int32)
        deleteProblemsCmd.Parameters(0).Value = 0
        deleteProblemsCmd.Prepare()

        ' The SET value comes first and the id last, so UpdateProjectStatus fills index 0 with the
        ' status and index 1 with the project id, the reverse of its own argument order.
        updateProjectStatusCmd = New SqliteCommand("UPDATE project SET projectstatusid = ? WHERE id = ?", Con)
        updateProjectStatusCmd.CommandTimeout = COMMAND_TIMEOUT
        updateProjectStatusCmd.Parameters.Add("ProjectStatusId", DbType.Int32)
        updateProjectStatusCmd.Parameters.Add("ProjectId", DbType.Int32)
        updateProjectStatusCmd.Parameters(0).Value = 0
        updateProjectStatusCmd.Parameters(1).Value = 0
        updateProjectStatusCmd.Prepare()

        updateProjectVisualStudioVersionCmd = New SqliteCommand("UPDATE project SET VSVersion = ? WHERE id = ?", Con)
        updateProjectVisualStudioVersionCmd.CommandTimeout = COMMAND_TIMEOUT
        updateProjectVisualStudioVersionCmd.Parameters.Add("VSVersion", DbType.String, 255)
        updateProjectVisualStudioVersionCmd.Parameters.Add("ProjectId", DbType.Int32)
        updateProjectVisualStudioVersionCmd.Parameters(0).Value = ""
        updateProjectVisualStudioVersionCmd.Parameters(1).Value = 0
        updateProjectVisualStudioVersionCmd.Prepare()

        ' Like the problem delete above, this text starts with DELETE_COMMAND's value at prepare
        ' time; each delete removes every row for one project id.
        deleteNotesCmd = New SqliteCommand(DELETE_COMMAND & " FROM conversionnote WHERE projectid = ?", Con)
        deleteNotesCmd.CommandTimeout = COMMAND_TIMEOUT
        deleteNotesCmd.Parameters.Add("ProjectId", DbType.Int32)
        deleteNotesCmd.Parameters(0).Value = 0
        deleteNotesCmd.Prepare()

        deleteErrorsCmd = New SqliteCommand(DELETE_COMMAND & " FROM compilererror WHERE projectid = ?", Con)
        deleteErrorsCmd.CommandTimeout = COMMAND_TIMEOUT
        deleteErrorsCmd.Parameters.Add("ProjectId", DbType.Int32)
        deleteErrorsCmd.Parameters(0).Value = 0
        deleteErrorsCmd.Prepare()

        deleteVBErrorsCmd = New SqliteCommand(DELETE_COMMAND & " FROM vbcompilererror WHERE projectid = ?", Con)
        deleteVBErrorsCmd.CommandTimeout = COMMAND_TIMEOUT
        deleteVBErrorsCmd.Parameters.Add("ProjectId", DbType.Int32)
        deleteVBErrorsCmd.Parameters(0).Value = 0
        deleteVBErrorsCmd.Prepare()

        ' count(*) always yields exactly one row, even for a project with no problems, which is
        ' why GetNbrProblems can Read and take column 0 without testing HasRows.
        getNbrProblemsCmd = New SqliteCommand("SELECT count(*) FROM problem WHERE projectid=?", Con)
        getNbrProblemsCmd.CommandTimeout = COMMAND_TIMEOUT
        getNbrProblemsCmd.Parameters.Add("ProjectId", DbType.Int32)
        getNbrProblemsCmd.Parameters(0).Value = 0
        getNbrProblemsCmd.Prepare()

        getNbrNotesCmd = New SqliteCommand("SELECT count(*) FROM conversionnote WHERE projectid=?", Con)
        getNbrNotesCmd.CommandTimeout = COMMAND_TIMEOUT
        getNbrNotesCmd.Parameters.Add("ProjectId", DbType.Int32)
        getNbrNotesCmd.Parameters(0).Value = 0
        getNbrNotesCmd.Prepare()

        ' Counts only errors from the project's final pass: rows join on projectid and must have
        ' passnbr equal to project.finalpassnbr. With finalpassnbr 3 and errors stored for passes
        ' 1 and 3, only the pass-3 rows count; a NULL finalpassnbr matches no row and the count is
        ' 0. UpdateProjectStats is what writes FinalPassNbr.
        getNbrErrorsCmd = New SqliteCommand("SELECT count(*) FROM compilererror AS c, project AS p WHERE c.projectid=? And c.projectid=p.id And p.finalpassnbr=c.passnbr", Con)
        getNbrErrorsCmd.CommandTimeout = COMMAND_TIMEOUT
        getNbrErrorsCmd.Parameters.Add("ProjectId", DbType.Int32)
        getNbrErrorsCmd.Parameters(0).Value = 0
        getNbrErrorsCmd.Prepare()

        ' Same final-pass rule narrowed to one file; FileId binds first and ProjectId second,
        ' matching the order of the two placeholders.
        getNbrErrorsForFileCmd = New SqliteCommand("SELECT count(*) FROM compilererror AS c, project AS p WHERE c.fileid=? and c.projectid=? And c.projectid=p.id And p.finalpassnbr=c.passnbr", Con)
        getNbrErrorsForFileCmd.CommandTimeout = COMMAND_TIMEOUT
        getNbrErrorsForFileCmd.Parameters.Add("FileId", DbType.Int32)
        getNbrErrorsForFileCmd.Parameters.Add("ProjectId", DbType.Int32)
        getNbrErrorsForFileCmd.Parameters(0).Value = 0
        getNbrErrorsForFileCmd.Parameters(1).Value = 0
        getNbrErrorsForFileCmd.Prepare()

        ' Run only on a cache miss in GetNbrExtensionMethodsForAssembly, so each distinct assembly
        ' name is normally queried once per process.
        getExtensionMethodsCmd = New SqliteCommand("select ExtensionMethods from Assembly where AssemblyName=?", Con)
        getExtensionMethodsCmd.CommandTimeout = COMMAND_TIMEOUT
        getExtensionMethodsCmd.Parameters.Add("AssemblyName", DbType.String, 255)
        getExtensionMethodsCmd.Parameters(0).Value = ""
        getExtensionMethodsCmd.Prepare()

        'Inserts
        insertProblemCmd = New SqliteCommand("INSERT INTO Problem (ProjectId, ProblemTypeId, LongDescription) values (?,?,?)", Con)
        insertProblemCmd.CommandTimeout = COMMAND_TIMEOUT
        insertProblemCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertProblemCmd.Parameters.Add("ProblemTypeId", DbType.Int32)
        insertProblemCmd.Parameters.Add("LongDescription", DbType.String, 65535)
        insertProblemCmd.Parameters(0).Value = 0
        insertProblemCmd.Parameters(1).Value = 0
        insertProblemCmd.Parameters(2).Value = ""
        insertProblemCmd.Prepare()

        'Update Project
        updateProjectConversionCmd = New SqliteCommand("UPDATE project SET ElapsedTime = ?,lastconverteddate = ? WHERE id = ?", Con)
        updateProjectConversionCmd.CommandTimeout = COMMAND_TIMEOUT
        updateProjectConversionCmd.Parameters.Add("ElapsedTime", DbType.Double)
        updateProjectConversionCmd.Parameters.Add("LastConvertedDate", DbType.DateTime)
        updateProjectConversionCmd.Parameters.Add("ProjectId", DbType.Int32)
        updateProjectConversionCmd.Parameters(0).Value = 0
        ' Now only gives Prepare a DateTime-typed value; UpdateProjectConversionStats sets the
        ' local time again on every call.
        updateProjectConversionCmd.Parameters(1).Value = Now
        updateProjectConversionCmd.Parameters(2).Value = 0
        updateProjectConversionCmd.Prepare()

        updateProjectTargetNamesCmd = New SqliteCommand("UPDATE project SET TargetProjectName = ?, TargetDirectory = ?, TargetFileName = ? WHERE id = ?", Con)
        updateProjectTargetNamesCmd.CommandTimeout = COMMAND_TIMEOUT
        updateProjectTargetNamesCmd.Parameters.Add("TargetProjectName", DbType.String, 255)
        updateProjectTargetNamesCmd.Parameters.Add("TargetDirectory", DbType.String, 255)
        updateProjectTargetNamesCmd.Parameters.Add("TargetFileName", DbType.String, 255)
        updateProjectTargetNamesCmd.Parameters.Add("ProjectId", DbType.Int32)
        updateProjectTargetNamesCmd.Parameters(0).Value = ""
        updateProjectTargetNamesCmd.Parameters(1).Value = ""
        updateProjectTargetNamesCmd.Parameters(2).Value = ""
        updateProjectTargetNamesCmd.Parameters(3).Value = 0
        updateProjectTargetNamesCmd.Prepare()

        updateProjectVBLinesCmd = New SqliteCommand("UPDATE Project SET VBLinesOfCode = ? WHERE Id = ?", Con)
        updateProjectVBLinesCmd.CommandTimeout = COMMAND_TIMEOUT
        updateProjectVBLinesCmd.Parameters.Add("VBLinesOfCode", DbType.Int32)
        updateProjectVBLinesCmd.Parameters.Add("ProjectId", DbType.Int32)
        updateProjectVBLinesCmd.Parameters(0).Value = 0
        updateProjectVBLinesCmd.Parameters(1).Value = 0
        updateProjectVBLinesCmd.Prepare()

        ' FinalPassNbr is the eighth placeholder and Id the ninth, while UpdateProjectStats takes
        ' projectId before finalPassNbr; its assignments to indexes 7 and 8 carry that swap, so
        ' reordering either side means changing both.
        updateProjectStatsCmd = New SqliteCommand("UPDATE Project SET VBLinesOfCode = ?, CSLinesOfCode = ?, CSLinesInError = ?, Notes = ?, Problems = ?, Errors = ?, PctAccurate = ?, FinalPassNbr = ? Where Id = ?", Con)
        updateProjectStatsCmd.CommandTimeout = COMMAND_TIMEOUT
        updateProjectStatsCmd.Parameters.Add("VBLinesOfCode", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("CSLinesOfCode", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("CSLinesInError", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("Notes", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("Problems", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("Errors", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("PctAccurate", DbType.Double)
        updateProjectStatsCmd.Parameters.Add("FinalPassNbr", DbType.Int32)
        updateProjectStatsCmd.Parameters.Add("ProjectId", DbType.Int32)
        updateProjectStatsCmd.Parameters(0).Value = 0
        updateProjectStatsCmd.Parameters(1).Value = 0
        updateProjectStatsCmd.Parameters(2).Value = 0
        updateProjectStatsCmd.Parameters(3).Value = 0
        updateProjectStatsCmd.Parameters(4).Value = 0
        updateProjectStatsCmd.Parameters(5).Value = 0
        updateProjectStatsCmd.Parameters(6).Value = 0
        updateProjectStatsCmd.Parameters(7).Value = 0
        updateProjectStatsCmd.Parameters(8).Value = 0
        updateProjectStatsCmd.Prepare()

        'updateFileStatsCmd
        updateFileStatsCmd = New SqliteCommand("UPDATE [File] SET VBLinesOfCode = ?, CSLinesOfCode = ?, CSLinesInError = ?, Notes = ?, Problems = ?, Errors = ?, PctAccurate = ? Where Id = ?", Con)
        ' Same columns as the project stats minus FinalPassNbr, written to the File table; the
        ' table name is bracketed so it is read as an identifier, a quoting SQLite accepts.
        updateFileStatsCmd.CommandTimeout = COMMAND_TIMEOUT
        updateFileStatsCmd.Parameters.Add("VBLinesOfCode", DbType.Int32)
        updateFileStatsCmd.Parameters.Add("CSLinesOfCode", DbType.Int32)
        updateFileStatsCmd.Parameters.Add("CSLinesInError", DbType.Int32)
        updateFileStatsCmd.Parameters.Add("Notes", DbType.Int32)
        updateFileStatsCmd.Parameters.Add("Problems", DbType.Int32)
        updateFileStatsCmd.Parameters.Add("Errors", DbType.Int32)
        updateFileStatsCmd.Parameters.Add("PctAccurate", DbType.Double)
        updateFileStatsCmd.Parameters.Add("FileId", DbType.Int32)
        updateFileStatsCmd.Parameters(0).Value = 0
        updateFileStatsCmd.Parameters(1).Value = 0
        updateFileStatsCmd.Parameters(2).Value = 0
        updateFileStatsCmd.Parameters(3).Value = 0
        updateFileStatsCmd.Parameters(4).Value = 0
        updateFileStatsCmd.Parameters(5).Value = 0
        updateFileStatsCmd.Parameters(6).Value = 0
        updateFileStatsCmd.Parameters(7).Value = 0
        updateFileStatsCmd.Prepare()

        ' Three forms of Problem insert share one table: the project-level one sets no FileId,
        ' LineNumber or Line, this file-level one adds FileId, and the line-level one below adds
        ' LineNumber and Line as well.
        insertFileProblemCmd = New SqliteCommand("INSERT INTO Problem (ProjectId, ProblemTypeId, FileId, LongDescription) values (?,?,?,?)", Con)
        insertFileProblemCmd.CommandTimeout = COMMAND_TIMEOUT
        insertFileProblemCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertFileProblemCmd.Parameters.Add("ProblemTypeId", DbType.Int32)
        insertFileProblemCmd.Parameters.Add("FileId", DbType.Int32)
        insertFileProblemCmd.Parameters.Add("LongDescription", DbType.String, 65535)
        insertFileProblemCmd.Parameters(0).Value = 0
        insertFileProblemCmd.Parameters(1).Value = 0
        insertFileProblemCmd.Parameters(2).Value = 0
        insertFileProblemCmd.Parameters(3).Value = ""
        insertFileProblemCmd.Prepare()

        insertLineProblemCmd = New SqliteCommand("INSERT INTO Problem (ProjectId, ProblemTypeId, FileId, LineNumber, Line, LongDescription)  values (?,?,?,?,?,?)", Con)
        insertLineProblemCmd.CommandTimeout = COMMAND_TIMEOUT
        insertLineProblemCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertLineProblemCmd.Parameters.Add("ProblemTypeId", DbType.Int32)
        insertLineProblemCmd.Parameters.Add("FileId", DbType.Int32)
        insertLineProblemCmd.Parameters.Add("LineNbr", DbType.Int32)
        insertLineProblemCmd.Parameters.Add("Line", DbType.String, 65535)
        insertLineProblemCmd.Parameters.Add("LongDescription", DbType.String, 65535)
        insertLineProblemCmd.Parameters(0).Value = 0
        insertLineProblemCmd.Parameters(1).Value = 0
        insertLineProblemCmd.Parameters(2).Value = 0
        insertLineProblemCmd.Parameters(3).Value = 0
        insertLineProblemCmd.Parameters(4).Value = ""
        insertLineProblemCmd.Parameters(5).Value = ""
        insertLineProblemCmd.Prepare()

        'GetAssemblyId
        getAssemblyIdCmd = New SqliteCommand("select Id from Assembly where AssemblyName = ?", Con)
        getAssemblyIdCmd.CommandTimeout = COMMAND_TIMEOUT
        getAssemblyIdCmd.Parameters.Add("AssemblyName", DbType.String, 255)
        getAssemblyIdCmd.Parameters(0).Value = ""
        getAssemblyIdCmd.Prepare()
        'InsertAssemblyId
        insertAssemblyCmd = New SqliteCommand("insert into assembly(assemblyname,extensionmethods) values (?,?)", Con)
        insertAssemblyCmd.CommandTimeout = COMMAND_TIMEOUT
        insertAssemblyCmd.Parameters.Add("AssemblyName", DbType.String, 255)
        ' GetAssemblyId stores -1 here for a new assembly, the same value
        ' GetNbrExtensionMethodsForAssembly returns for a name with no Assembly row.
        insertAssemblyCmd.Parameters.Add("ExtensionMethods", DbType.Int32)
        insertAssemblyCmd.Parameters(0).Value = ""
        insertAssemblyCmd.Parameters(1).Value = 0
        insertAssemblyCmd.Prepare()
        'GetIdentity
        getIdentityCmd = New SqliteCommand("SELECT last_insert_rowid()", Con)
        getIdentityCmd.CommandTimeout = COMMAND_TIMEOUT
        ' last_insert_rowid() returns the last row id inserted on this connection, so GetIdentity
        ' must run right after the insert, on the same Con.
        getIdentityCmd.Prepare()

        'FindFile
        findFileCmd = New SqliteCommand("SELECT Id FROM [File] WHERE Name = ?", Con)
        findFileCmd.CommandTimeout = COMMAND_TIMEOUT
        ' The declared size depends on IsSqlServer at prepare time, 500 when it is on and 65535
        ' otherwise; IIf returns an Object that is converted to the Integer size argument.
        findFileCmd.Parameters.Add("Name", DbType.String, IIf(ApplicationSettings.IsSqlServer, 500, 65535))
        findFileCmd.Parameters(0).Value = ""
        findFileCmd.Prepare()

        'InsertFile
        insertFileCmd = New SqliteCommand("INSERT INTO [file] (name, namewithoutdirectory, [action], TargetFileName) SELECT ?,?,?,?", Con)
        insertFileCmd.CommandTimeout = COMMAND_TIMEOUT
        ' INSERT ... SELECT ?,?,?,? adds exactly one row, as a VALUES list would; the full path
        ' goes into Name, the column GetFileId looks files up by.
        insertFileCmd.Parameters.Add("Name", DbType.String, 65535)
        insertFileCmd.Parameters.Add("NameWithoutDirectory", DbType.String, 255)
        insertFileCmd.Parameters.Add("Action", DbType.String, 255)
        insertFileCmd.Parameters.Add("TargetFileName", DbType.String, 255)
        insertFileCmd.Parameters(0).Value = ""
        insertFileCmd.Parameters(1).Value = ""
        insertFileCmd.Parameters(2).Value = ""
        insertFileCmd.Parameters(3).Value = ""
        insertFileCmd.Prepare()

        'InsertProjectFile
        insertProjectFileCmd = New SqliteCommand("INSERT INTO [projectfile] (projectid, fileid) SELECT ?,?", Con)
        insertProjectFileCmd.CommandTimeout = COMMAND_TIMEOUT
        insertProjectFileCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertProjectFileCmd.Parameters.Add("FileId", DbType.Int32)
        insertProjectFileCmd.Parameters(0).Value = 0
        insertProjectFileCmd.Parameters(1).Value = 0
        insertProjectFileCmd.Prepare()

        'DeleteProjectFile
        deleteProjectFileCmd = New SqliteCommand(DELETE_COMMAND & " FROM ProjectFile WHERE ProjectId = ? and FileId = ?", Con)
        deleteProjectFileCmd.CommandTimeout = COMMAND_TIMEOUT
        deleteProjectFileCmd.Parameters.Add("ProjectId", DbType.Int32)
        deleteProjectFileCmd.Parameters.Add("FileId", DbType.Int32)
        deleteProjectFileCmd.Parameters(0).Value = 0
        deleteProjectFileCmd.Parameters(1).Value = 0
        deleteProjectFileCmd.Prepare()

        'GetProjectLines
        getProjectLinesCmd = New SqliteCommand("SELECT VBLinesOfCode, CSLinesOfCode, CSLinesInError FROM Project WHERE Id = ?", Con)
        getProjectLinesCmd.CommandTimeout = COMMAND_TIMEOUT
        getProjectLinesCmd.Parameters.Add("ProjectId", DbType.Int32)
        getProjectLinesCmd.Parameters(0).Value = 0
        getProjectLinesCmd.Prepare()

        'GetProjectNameVersion
        getProjectNameVersionCmd = New SqliteCommand("SELECT NameWithoutDirectory, VSVersion FROM Project WHERE Id = ?", Con)
        getProjectNameVersionCmd.CommandTimeout = COMMAND_TIMEOUT
        getProjectNameVersionCmd.Parameters.Add("ProjectId", DbType.Int32)
        getProjectNameVersionCmd.Parameters(0).Value = 0
        getProjectNameVersionCmd.Prepare()

        getProjectFullNameVersionCmd = New SqliteCommand("SELECT Name, VSVersion FROM Project WHERE Id = ?", Con)
        getProjectFullNameVersionCmd.CommandTimeout = COMMAND_TIMEOUT
        getProjectFullNameVersionCmd.Parameters.Add("ProjectId", DbType.Int32)
        getProjectFullNameVersionCmd.Parameters(0).Value = 0
        getProjectFullNameVersionCmd.Prepare()

        'GetProjectTargetNames
        getProjectTargetNamesCmd = New SqliteCommand("SELECT TargetProjectName, TargetDirectory, TargetFileName, OverrideTargetFolder FROM Project WHERE Id = ?", Con)
        ' The fourth column, OverrideTargetFolder, is read back with GetBoolean;
        ' UpdateProjectTargetNames writes only the first three.
        getProjectTargetNamesCmd.CommandTimeout = COMMAND_TIMEOUT
        getProjectTargetNamesCmd.Parameters.Add("ProjectId", DbType.Int32)
        getProjectTargetNamesCmd.Parameters(0).Value = 0
        getProjectTargetNamesCmd.Prepare()

        'GetProjectStatusId
        getProjectStatusCmd = New SqliteCommand("SELECT ProjectStatusId FROM Project WHERE Id = ?", Con)
        getProjectStatusCmd.CommandTimeout = COMMAND_TIMEOUT
        getProjectStatusCmd.Parameters.Add("ProjectId", DbType.Int32)
        getProjectStatusCmd.Parameters(0).Value = 0
        getProjectStatusCmd.Prepare()

        'InsertCompilerError
        insertCompilerErrorCmd = New SqliteCommand("INSERT INTO CompilerError (ProjectId, FileId, CompilerErrorTypeId, PassNbr, [Column], ErrorNumber, ErrorText, FileName, IsWarning, LineNbr, VBLineNbr, VBLineText, BeforeLineText, AfterLineText, NbrUsedLines, NbrAvailableLines, FixMethod) SELECT ?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?", Con)
        ' Seventeen columns, seventeen placeholders and seventeen parameters in one order, which
        ' InsertCompilerError's indexes 0 to 16 follow; a new column has to go in at the same
        ' position in all three places.
        insertCompilerErrorCmd.CommandTimeout = COMMAND_TIMEOUT
        insertCompilerErrorCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("FileId", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("CompilerErrorTypeId", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("PassNbr", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("Column", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("ErrorNumber", DbType.String, 50)
        insertCompilerErrorCmd.Parameters.Add("ErrorText", DbType.String, 65535)
        insertCompilerErrorCmd.Parameters.Add("FileName", DbType.String, 65535)
        insertCompilerErrorCmd.Parameters.Add("IsWarning", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("LineNbr", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("VBLineNbr", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("VBLineText", DbType.String, 65535)
        insertCompilerErrorCmd.Parameters.Add("BeforeLineText", DbType.String, 65535)
        insertCompilerErrorCmd.Parameters.Add("AfterLineText", DbType.String, 65535)
        insertCompilerErrorCmd.Parameters.Add("NbrUsedLines", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("NbrAvailableLines", DbType.Int32)
        insertCompilerErrorCmd.Parameters.Add("FixMethod", DbType.Int32)
        insertCompilerErrorCmd.Parameters(0).Value = 0
        insertCompilerErrorCmd.Parameters(1).Value = 0
        insertCompilerErrorCmd.Parameters(2).Value = 0
        insertCompilerErrorCmd.Parameters(3).Value = 0
        insertCompilerErrorCmd.Parameters(4).Value = 0
        insertCompilerErrorCmd.Parameters(5).Value = ""
        insertCompilerErrorCmd.Parameters(6).Value = ""
        insertCompilerErrorCmd.Parameters(7).Value = ""
        insertCompilerErrorCmd.Parameters(8).Value = 0
        insertCompilerErrorCmd.Parameters(9).Value = 0
        insertCompilerErrorCmd.Parameters(10).Value = 0
        insertCompilerErrorCmd.Parameters(11).Value = ""
        insertCompilerErrorCmd.Parameters(12).Value = ""
        insertCompilerErrorCmd.Parameters(13).Value = ""
        insertCompilerErrorCmd.Parameters(14).Value = 0
        insertCompilerErrorCmd.Parameters(15).Value = 0
        insertCompilerErrorCmd.Parameters(16).Value = 0
        insertCompilerErrorCmd.Prepare()

        'InsertVBCompilerError
        insertVBCompilerErrorCmd = New SqliteCommand("INSERT INTO VBCompilerError (ProjectId, FileId, [Column], ErrorNumber, ErrorText, FileName, IsWarning, LineNbr, LineText) SELECT ?,?,?,?,?,?,?,?,?", Con)
        ' Nine placeholders; unlike CompilerError there is no pass number, VB line number or
        ' before/after text, only the single LineText.
        insertVBCompilerErrorCmd.CommandTimeout = COMMAND_TIMEOUT
        insertVBCompilerErrorCmd.Parameters.Add("ProjectId", DbType.Int32)
        insertVBCompilerErrorCmd.Parameters.Add("FileId", DbType.Int32)
        insertVBCompilerErrorCmd.Parameters.Add("Column", DbType.Int32)
        insertVBCompilerErrorCmd.Parameters.Add("ErrorNumber", DbType.String, 50)
        insertVBCompilerErrorCmd.Parameters.Add("ErrorText", DbType.String, 65535)
        insertVBCompilerErrorCmd.Parameters.Add("FileName", DbType.String, 65535)
        insertVBCompilerErrorCmd.Parameters.Add("IsWarning", DbType.Int32)
        insertVBCompilerErrorCmd.Parameters.Add("LineNbr", DbType.Int32)
        insertVBCompilerErrorCmd.Parameters.Add("LineText", DbType.String, 65535)
        insertVBCompilerErrorCmd.Parameters(0).Value = 0
        insertVBCompilerErrorCmd.Parameters(1).Value = 0
        insertVBCompilerErrorCmd.Parameters(2).Value = 0
        insertVBCompilerErrorCmd.Parameters(3).Value = ""
        insertVBCompilerErrorCmd.Parameters(4).Value = ""
        insertVBCompilerErrorCmd.Parameters(5).Value = ""
        insertVBCompilerErrorCmd.Parameters(6).Value = 0
        insertVBCompilerErrorCmd.Parameters(7).Value = 0
        insertVBCompilerErrorCmd.Parameters(8).Value = ""
        insertVBCompilerErrorCmd.Prepare()

    End Sub

    ''' <summary>
    ''' Copies the arguments into the prepared note insert in placeholder order and runs it through
    ''' ExecuteCommand, so a failure goes through that method's retries and then to HandleException.
    ''' </summary>
    Public Sub InsertNote(ByVal ConversionNoteTypeId As Integer,
        ByVal FileId As Integer,
        ByVal ProjectId As Integer,
        ByVal LineNbr As Integer,
        ByVal BeforeLineText As String,
        ByVal AfterLineText As String,
        ByVal VbLineNbr As Integer,
        ByVal VbLineText As String)
        insertNoteCmd.Parameters(0).Value = ConversionNoteTypeId
        insertNoteCmd.Parameters(1).Value = FileId
        insertNoteCmd.Parameters(2).Value = ProjectId
        insertNoteCmd.Parameters(3).Value = LineNbr
        insertNoteCmd.Parameters(4).Value = BeforeLineText
        insertNoteCmd.Parameters(5).Value = AfterLineText
        insertNoteCmd.Parameters(6).Value = VbLineNbr
        insertNoteCmd.Parameters(7).Value = VbLineText
        ExecuteCommand(insertNoteCmd)
    End Sub

    ''' <summary>
    ''' Runs cmd with two separate retry budgets. An open-DataReader error closes and reopens Con,
    ''' moves cmd onto the new Con with its parameter values intact and tries again, at most 50
    ''' times. A lock error waits 10 ms, counts and logs the attempt and tries again, also at most
    ''' 50 times. Once a budget is spent, or for any other error, the exception goes to
    ''' HandleException and the loop ends. With a lock on every try the command runs 51 times,
    ''' sleeps 51 times (about half a second) and logs 51 lines.
    ''' </summary>
    Public Sub ExecuteCommand(cmd As SqliteCommand)
        Dim cnt As Integer
        Dim cntOpenDataReader As Integer
        Do
            Try
                cmd.ExecuteNonQuery()
                Exit Do
            Catch ex As Exception
                If IsOpenDataReaderException(ex) Then
                    CloseDatabase()
                    OpenDatabase()
                    ' OpenDatabase has just built new command objects in the module fields, but
                    ' cmd is still the caller's object, so only its connection is switched here.
                    cmd.Connection = Con
                    cntOpenDataReader += 1
                    ' Past 50 reopens the error is no longer retried here; it falls through to the
                    ' lock test below and then to HandleException.
                    If cntOpenDataReader <= 50 Then Continue Do
                End If
                If IsLockException(ex) Then
                    cnt += 1
                    Thread.Sleep(10)
                    NbrLocks += 1
                    LogLock(cmd.CommandText)
                    If cnt <= 50 Then Continue Do
                End If
                HandleException(ex)
            End Try
            ' Reached only after HandleException; success leaves through the Exit Do inside Try,
            ' and every retry through Continue Do.
            Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Sends a stored-procedure call as text instead of using the prepared deletes: projectId 42
    ''' gives EXEC dbo.DeleteProblemsNotesErrors 42. ExecSql sends it to the remote window when
    ''' ExecuteSqlRemotely is set, and otherwise runs SqlServerStandIn.Sql's rewrite of it on Con.
    ''' </summary>
    Public Sub DeleteProblemsNotesErrors(projectId As Integer)
        ExecSql("EXEC dbo.DeleteProblemsNotesErrors " & projectId)
    End Sub
    Public Sub DeleteProblems(ByVal ProjectId As Integer)
        deleteProblemsCmd.Parameters(0).Value = ProjectId
        ExecuteCommand(deleteProblemsCmd)
    End Sub

    Public Sub UpdateProjectStatus(projectId As Integer, projectStatusId As Integer)
        updateProjectStatusCmd.Parameters(0).Value = projectStatusId
        updateProjectStatusCmd.Parameters(1).Value = projectId
        ExecuteCommand(updateProjectStatusCmd)
    End Sub

    ''' <summary>
    ''' The enum becomes text through VisualStudioVersionToString and is stored in VSVersion, which
    ''' GetProjectNameVersion and GetProjectFullNameVersion read back as a string.
    ''' </summary>
    Public Sub UpdateProjectVisualStudioVersion(ByVal projectId As Integer,
            ByVal version As ModCommon.VisualStudioVersionEnum)
        updateProjectVisualStudioVersionCmd.Parameters(0).Value = VisualStudioVersionToString(version)
        updateProjectVisualStudioVersionCmd.Parameters(1).Value = projectId
        ExecuteCommand(updateProjectVisualStudioVersionCmd)
    End Sub

    Public Sub DeleteNotes(ByVal ProjectId As Integer)
        deleteNotesCmd.Parameters(0).Value = ProjectId
        ExecuteCommand(deleteNotesCmd)
    End Sub

    Public Sub DeleteCompilerErrors(ByVal ProjectId As Integer)
        deleteErrorsCmd.Parameters(0).Value = ProjectId
        ExecuteCommand(deleteErrorsCmd)
    End Sub

    Public Sub DeleteVBCompilerErrors(ByVal ProjectId As Integer)
        deleteVBErrorsCmd.Parameters(0).Value = ProjectId
        ExecuteCommand(deleteVBErrorsCmd)
    End Sub


    ''' <summary>
    ''' Takes the single count(*) row; GetInt32 would map a NULL there to 0. An error goes to
    ''' HandleException and also gives 0, so 0 alone doesn't show that the project has no problems.
    ''' </summary>
    Public Function GetNbrProblems(ByVal ProjectId As Integer) As Integer
        Dim reader As SqliteDataReader
        Try
            getNbrProblemsCmd.Parameters(0).Value = ProjectId
            reader = getNbrProblemsCmd.ExecuteReader
            reader.Read()
            Dim nbr As Integer = GetInt32(reader, 0)
            reader.Close()
            Return nbr
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Same single-row count pattern as GetNbrProblems, over conversion notes; 0 also stands for an
    ''' error.
    ''' </summary>
    Public Function GetNbrNotes(ByVal ProjectId As Integer) As Integer
        Dim reader As SqliteDataReader
        Try
            getNbrNotesCmd.Parameters(0).Value = ProjectId
            reader = getNbrNotesCmd.ExecuteReader
            reader.Read()
            Dim nbr As Integer = GetInt32(reader, 0)
            reader.Close()
            Return nbr
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Counts only errors whose pass matches the FinalPassNbr stored on the project row, so the
    ''' result follows the last UpdateProjectStats call for that project.
    ''' </summary>
    Public Function GetNbrCompilerErrors(ByVal ProjectId As Integer) As Integer
        Dim reader As SqliteDataReader
        Try
            getNbrErrorsCmd.Parameters(0).Value = ProjectId
            reader = getNbrErrorsCmd.ExecuteReader
            reader.Read()
            Dim nbr As Integer = GetInt32(reader, 0)
            reader.Close()
            Return nbr
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Public Function GetNbrCompilerErrorsForFile(ByVal FileId As Integer, ByVal ProjectId As Integer) As Integer
        Dim reader As SqliteDataReader
        Try
            getNbrErrorsForFileCmd.Parameters(0).Value = FileId
            getNbrErrorsForFileCmd.Parameters(1).Value = ProjectId
            reader = getNbrErrorsForFileCmd.ExecuteReader
            reader.Read()
            Dim nbr As Integer = GetInt32(reader, 0)
            reader.Close()
            Return nbr
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Per-process cache from assembly name to extension-method count, using the Hashtable's
    ''' default key comparison, so names differing only in case are separate entries. Nothing clears
    ''' it, so a change to the Assembly table later on is not seen for a name already cached.
    ''' </summary>
    Private SharedNbrExtensionMethods As New Hashtable

    ''' <summary>
    ''' Queries only on a cache miss. A name with no Assembly row gets -1 and a NULL count gets 0,
    ''' and either result is cached, so a row added later for that name is not picked up. An error
    ''' returns -1 without caching, so the next call queries again.
    ''' </summary>
    Public Function GetNbrExtensionMethodsForAssembly(assemblyName As String) As Integer
        Dim reader As SqliteDataReader
        Try
            If Not SharedNbrExtensionMethods.ContainsKey(assemblyName) Then
                getExtensionMethodsCmd.Parameters(0).Value = assemblyName
                reader = getExtensionMethodsCmd.ExecuteReader
                reader.Read()
                Dim nbr As Integer
                If Not reader.HasRows Then
                    nbr = -1
                Else
                    nbr = GetInt32(reader, 0)
                End If
                reader.Close()
                SharedNbrExtensionMethods.Add(assemblyName, nbr)
            End If
            Dim ret As Integer = SharedNbrExtensionMethods(assemblyName)
            Return ret
        Catch ex As Exception
            HandleException(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' GetString and GetBoolean test HasRows, so an unknown project id yields empty strings and
    ''' False rather than an error; after an error, outputs not yet assigned keep the values the
    ''' caller passed in.
    ''' </summary>
    Public Sub GetProjectTargetNames(projectId As Integer, ByRef targetProjectName As String, ByRef targetDirectory As String, ByRef targetFileName As String, ByRef overrideTargetFolder As Boolean)
        Dim reader As SqliteDataReader
        Try
            getProjectTargetNamesCmd.Parameters(0).Value = projectId
            reader = getProjectTargetNamesCmd.ExecuteReader
            reader.Read()
            targetProjectName = GetString(reader, 0)
            targetDirectory = GetString(reader, 1)
            targetFileName = GetString(reader, 2)
            overrideTargetFolder = GetBoolean(reader, 3)
            reader.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub InsertProblem(ByVal ProjectId As Integer,
            ByVal problemTypeId As Integer,
            ByVal longDescription As String)

        insertProblemCmd.Parameters(0).Value = ProjectId
        insertProblemCmd.Parameters(1).Value = problemTypeId
        insertProblemCmd.Parameters(2).Value = longDescription
        ExecuteCommand(insertProblemCmd)
    End Sub

    ''' <summary>
    ''' The conversion date is the local clock at this call, not a value from the caller;
    ''' elapsedTime is stored as given, in whatever unit the caller measures.
    ''' </summary>
    Public Sub UpdateProjectConversionStats(ByVal projectId As Integer,
            ByVal elapsedTime As Double)
        updateProjectConversionCmd.Parameters(0).Value = elapsedTime
        updateProjectConversionCmd.Parameters(1).Value = Now
        updateProjectConversionCmd.Parameters(2).Value = projectId
        ExecuteCommand(updateProjectConversionCmd)
    End Sub

    Public Sub UpdateProjectTargetNames(ByVal projectId As Integer,
            ByVal targetProjectName As String,
            ByVal targetDirectory As String,
            ByVal targetFileName As String)
        updateProjectTargetNamesCmd.Parameters(0).Value = targetProjectName
        updateProjectTargetNamesCmd.Parameters(1).Value = targetDirectory
        updateProjectTargetNamesCmd.Parameters(2).Value = targetFileName
        updateProjectTargetNamesCmd.Parameters(3).Value = projectId
        ExecuteCommand(updateProjectTargetNamesCmd)
    End Sub


    ''' <summary>
    ''' Writes only VBLinesOfCode; UpdateProjectStats writes the same column along with the rest, so
    ''' whichever of the two runs last decides the value.
    ''' </summary>
    Public Sub UpdateProjectVBLinesOfCode(ByVal projectId As Integer, ByVal vbLinesOfCode As Integer)
        updateProjectVBLinesCmd.Parameters(0).Value = vbLinesOfCode
        updateProjectVBLinesCmd.Parameters(1).Value = projectId
        ExecuteCommand(updateProjectVBLinesCmd)
    End Sub

    ''' <summary>
    ''' All nine values replace the row's current ones; the FinalPassNbr written here is the pass
    ''' that GetNbrCompilerErrors and GetNbrCompilerErrorsForFile filter on.
    ''' </summary>
    Public Sub UpdateProjectStats(ByVal vbLinesOfCode As Integer,
            ByVal csLinesOfCode As Integer,
            ByVal csLinesInError As Integer,
            ByVal notes As Integer,
            ByVal problems As Integer,
            ByVal errors As Integer,
            ByVal pctAccurate As Double,
            ByVal projectId As Integer,
            ByVal finalPassNbr As Integer)
        updateProjectStatsCmd.Parameters(0).Value = vbLinesOfCode
        updateProjectStatsCmd.Parameters(1).Value = csLinesOfCode
        updateProjectStatsCmd.Parameters(2).Value = csLinesInError
        updateProjectStatsCmd.Parameters(3).Value = notes
        updateProjectStatsCmd.Parameters(4).Value = problems
        updateProjectStatsCmd.Parameters(5).Value = errors
        updateProjectStatsCmd.Parameters(6).Value = pctAccurate
        updateProjectStatsCmd.Parameters(7).Value = finalPassNbr
        updateProjectStatsCmd.Parameters(8).Value = projectId
        ExecuteCommand(updateProjectStatsCmd)
    End Sub

    ''' <summary>
    ''' Mirrors UpdateProjectStats for one File row, with no pass number and with fileId last in
    ''' both the signature and the placeholders.
    ''' </summary>
    Public Sub UpdateFileStats(ByVal vbLinesOfCode As Integer,
           ByVal csLinesOfCode As Integer,
           ByVal csLinesInError As Integer,
           ByVal notes As Integer,
           ByVal problems As Integer,
           ByVal errors As Integer,
           ByVal pctAccurate As Double,
           ByVal fileId As Integer)
        updateFileStatsCmd.Parameters(0).Value = vbLinesOfCode
        updateFileStatsCmd.Parameters(1).Value = csLinesOfCode
        updateFileStatsCmd.Parameters(2).Value = csLinesInError
        updateFileStatsCmd.Parameters(3).Value = notes
        updateFileStatsCmd.Parameters(4).Value = problems
        updateFileStatsCmd.Parameters(5).Value = errors
        updateFileStatsCmd.Parameters(6).Value = pctAccurate
        updateFileStatsCmd.Parameters(7).Value = fileId
        ExecuteCommand(updateFileStatsCmd)
    End Sub

    Public Sub InsertFileLevelProblem(ByVal ProjectId As Integer,
            ByVal problemTypeId As Integer,
            ByVal fileId As Integer,
            ByVal longDescription As String)

        insertFileProblemCmd.Parameters(0).Value = ProjectId
        insertFileProblemCmd.Parameters(1).Value = problemTypeId
        insertFileProblemCmd.Parameters(2).Value = fileId
        insertFileProblemCmd.Parameters(3).Value = longDescription
        ExecuteCommand(insertFileProblemCmd)
    End Sub

    ''' <summary>
    ''' lineNbr goes to the LineNumber column and line to Line; the parameter labelled LineNbr
    ''' matches its placeholder by position only.
    ''' </summary>
    Public Sub InsertLineLevelProblem(ByVal ProjectId As Integer,
            ByVal problemTypeId As Integer,
            ByVal fileId As Integer,
            ByVal lineNbr As Integer,
            ByVal line As String,
            ByVal longDescription As String)
        insertLineProblemCmd.Parameters(0).Value = ProjectId
        insertLineProblemCmd.Parameters(1).Value = problemTypeId
        insertLineProblemCmd.Parameters(2).Value = fileId
        insertLineProblemCmd.Parameters(3).Value = lineNbr
        insertLineProblemCmd.Parameters(4).Value = line
        insertLineProblemCmd.Parameters(5).Value = longDescription
        ExecuteCommand(insertLineProblemCmd)
    End Sub

    ''' <summary>
    ''' Each row carries its PassNbr; only rows whose pass equals the project's FinalPassNbr are
    ''' counted by the two compiler-error counts above.
    ''' </summary>
    Public Sub InsertCompilerError(projectId As Integer,
            fileId As Integer,
            compilerErrorTypeId As Integer,
            passNbr As Integer,
            column As Integer,
            errorNumber As String,
            errorText As String,
            fileName As String,
            isWarning As Boolean,
            lineNbr As Integer,
            vbLineNbr As Integer,
            vbLineText As String,
            beforeLineText As String,
            afterLineText As String,
            nbrUsedLines As Integer,
            nbrAvailableLines As Integer,
            fixMethod As Integer)
        insertCompilerErrorCmd.Parameters(0).Value = projectId
        insertCompilerErrorCmd.Parameters(1).Value = fileId
        insertCompilerErrorCmd.Parameters(2).Value = compilerErrorTypeId
        insertCompilerErrorCmd.Parameters(3).Value = passNbr
        insertCompilerErrorCmd.Parameters(4).Value = column
        insertCompilerErrorCmd.Parameters(5).Value = errorNumber
        insertCompilerErrorCmd.Parameters(6).Value = errorText
        insertCompilerErrorCmd.Parameters(7).Value = fileName
        insertCompilerErrorCmd.Parameters(8).Value = isWarning
        insertCompilerErrorCmd.Parameters(9).Value = lineNbr
        insertCompilerErrorCmd.Parameters(10).Value = vbLineNbr
        insertCompilerErrorCmd.Parameters(11).Value = vbLineText
        insertCompilerErrorCmd.Parameters(12).Value = beforeLineText
        insertCompilerErrorCmd.Parameters(13).Value = afterLineText
        insertCompilerErrorCmd.Parameters(14).Value = nbrUsedLines
        insertCompilerErrorCmd.Parameters(15).Value = nbrAvailableLines
        insertCompilerErrorCmd.Parameters(16).Value = fixMethod

        ExecuteCommand(insertCompilerErrorCmd)
    End Sub

    ''' <summary>
    ''' Goes to VBCompilerError, which none of the count queries in this module read;
    ''' DeleteVBCompilerErrors clears it for one project.
    ''' </summary>
    Public Sub InsertVBCompilerError(projectId As Integer,
            fileId As Integer,
            column As Integer,
            errorNumber As String,
            errorText As String,
            fileName As String,
            isWarning As Boolean,
            lineNbr As Integer,
            lineText As String)
        insertVBCompilerErrorCmd.Parameters(0).Value = projectId
        insertVBCompilerErrorCmd.Parameters(1).Value = fileId
        insertVBCompilerErrorCmd.Parameters(2).Value = column
        insertVBCompilerErrorCmd.Parameters(3).Value = errorNumber
        insertVBCompilerErrorCmd.Parameters(4).Value = errorText
        insertVBCompilerErrorCmd.Parameters(5).Value = fileName
        insertVBCompilerErrorCmd.Parameters(6).Value = isWarning
        insertVBCompilerErrorCmd.Parameters(7).Value = lineNbr
        insertVBCompilerErrorCmd.Parameters(8).Value = lineText
        ExecuteCommand(insertVBCompilerErrorCmd)
    End Sub

    ''' <summary>
    ''' Name-to-id cache filled by GetAssemblyId for both found and newly inserted rows; it lasts
    ''' for the process and is not cleared when Con is reopened.
    ''' </summary>
    Private _assemblyIds As Hashtable = New Hashtable
    ''' <summary>
    ''' Returns the cached id, else the id of an existing Assembly row, else inserts a row with
    ''' ExtensionMethods -1 and returns its new id from GetIdentity. It returns 0 without caching
    ''' when the commands haven't been prepared yet or when anything throws. The insert calls
    ''' ExecuteNonQuery directly, so it gets none of ExecuteCommand's retries, and GetIdentity must
    ''' follow it on Con with no other insert between.
    ''' </summary>
    Public Function GetAssemblyId(ByVal assemblyName As String) As Integer
        Dim reader As SqliteDataReader
        Dim retv As Integer
        Try
            If _assemblyIds.Contains(assemblyName) Then
                Return _assemblyIds(assemblyName)
            End If
            If getAssemblyIdCmd Is Nothing Then Return 0
            getAssemblyIdCmd.Parameters(0).Value = assemblyName
            reader = getAssemblyIdCmd.ExecuteReader()
            If Not reader.HasRows Then
                reader.Close()
            Else
                reader.Read()
                retv = reader.GetInt32(0)
                reader.Close()
                If Not _assemblyIds.Contains(assemblyName) Then
                    _assemblyIds.Add(assemblyName, retv)
                End If
                Return retv
            End If
            insertAssemblyCmd.Parameters(0).Value = assemblyName
            insertAssemblyCmd.Parameters(1).Value = -1
            insertAssemblyCmd.ExecuteNonQuery()
            retv = GetIdentity()
            If Not _assemblyIds.Contains(assemblyName) Then
                _assemblyIds.Add(assemblyName, retv)
            End If
            Return retv
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads last_insert_rowid() on Con, which reflects the latest insert made on that connection
    ''' by any command. The value comes back as a 64-bit integer and is narrowed to Integer on
    ''' assignment, so a row id above 2,147,483,647 throws OverflowException; with no Try here, that
    ''' or any other error goes to the caller.
    ''' </summary>
    Public Function GetIdentity() As Integer
        Dim reader As SqliteDataReader
        reader = getIdentityCmd.ExecuteReader()
        reader.Read()
        Dim retv As Integer = reader.GetValue(0)
        reader.Close()
        Return retv
    End Function

    ''' <summary>
    ''' Looks a file up by its full Name and returns 0 both when no row matches and after an error,
    ''' so 0 means no usable id. An open-DataReader error reopens Con and retries up to 50 times;
    ''' since findFileCmd is read from the module field on each pass, the retry uses the command
    ''' PrepareStatements has just rebuilt on the new Con.
    ''' </summary>
    Public Function GetFileId(ByVal fullName As String) As Integer
        Dim reader As SqliteDataReader
        Dim cnt As Integer
        Do
            Try
                findFileCmd.Parameters(0).Value = fullName
                reader = findFileCmd.ExecuteReader
                If reader.HasRows = False Then
                    reader.Close()
                    Return 0
                End If
                reader.Read()
                Dim FileId As Integer = reader.GetInt32(0)
                reader.Close()
                Return FileId
            Catch ex As Exception
                If ModOleDb.IsOpenDataReaderException(ex) Then
                    CloseDatabase()
                    OpenDatabase()
                    cnt += 1
                    If cnt <= 50 Then Continue Do
                End If
                HandleException(ex)
                Return 0
            End Try
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' Inserts with no lookup first; the new id can be read with GetIdentity straight afterwards on
    ''' Con, or later by full name through GetFileId.
    ''' </summary>
    Public Sub InsertFileRow(ByVal fullName As String, ByVal fileName As String, ByVal action As String, ByVal targetFileName As String)
        insertFileCmd.Parameters(0).Value = fullName
        insertFileCmd.Parameters(1).Value = fileName
        insertFileCmd.Parameters(2).Value = action
        insertFileCmd.Parameters(3).Value = targetFileName
        ExecuteCommand(insertFileCmd)
    End Sub

    ''' <summary>
    ''' Links a project id to a file id; DeleteProjectFile removes the same pair and leaves the File
    ''' row in place.
    ''' </summary>
    Public Sub InsertProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        insertProjectFileCmd.Parameters(0).Value = projectId
        insertProjectFileCmd.Parameters(1).Value = fileId
        ExecuteCommand(insertProjectFileCmd)
    End Sub

    Public Sub DeleteProjectFile(ByVal projectId As Integer, ByVal fileId As Integer)
        deleteProjectFileCmd.Parameters(0).Value = projectId
        deleteProjectFileCmd.Parameters(1).Value = fileId
        ExecuteCommand(deleteProjectFileCmd)
    End Sub

    ''' <summary>
    ''' The GetInt32 helper doesn't test HasRows the way GetString does, so this relies on the
    ''' project row existing; any error goes to HandleException, and outputs not yet assigned keep
    ''' the caller's values.
    ''' </summary>
    Public Sub GetProjectLines(projectId As Integer,
            ByRef vbLinesOfCode As Integer,
            ByRef csLinesOfCode As Integer,
            ByRef csLinesInError As Integer)
        Dim reader As SqliteDataReader
        Try
            getProjectLinesCmd.Parameters(0).Value = projectId
            reader = getProjectLinesCmd.ExecuteReader
            reader.Read()
            vbLinesOfCode = GetInt32(reader, 0)
            csLinesOfCode = GetInt32(reader, 1)
            csLinesInError = GetInt32(reader, 2)
            reader.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the name without directory, while GetProjectFullNameVersion returns the Name column;
    ''' both give empty strings when the project row is missing or the columns are NULL.
    ''' </summary>
    Public Sub GetProjectNameVersion(projectId As Integer, ByRef nameWithoutDirectory As String, ByRef vsVersion As String)
        Dim reader As SqliteDataReader
        Try
            getProjectNameVersionCmd.Parameters(0).Value = projectId
            reader = getProjectNameVersionCmd.ExecuteReader
            reader.Read()
            nameWithoutDirectory = GetString(reader, 0)
            vsVersion = GetString(reader, 1)
            reader.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub GetProjectFullNameVersion(projectId As Integer, ByRef name As String, ByRef vsVersion As String)
        Dim reader As SqliteDataReader
        Try
            getProjectFullNameVersionCmd.Parameters(0).Value = projectId
            reader = getProjectFullNameVersionCmd.ExecuteReader
            reader.Read()
            name = GetString(reader, 0)
            vsVersion = GetString(reader, 1)
            reader.Close()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a NULL column to 0; unlike GetString and GetBoolean it assumes there is a current row
    ''' and doesn't test HasRows.
    ''' </summary>
    Private Function GetInt32(ByVal reader As SqliteDataReader, ByVal ordinal As Integer) As Integer
        If reader.IsDBNull(ordinal) Then
            Return 0
        End If
        Return reader.GetInt32(ordinal)
    End Function

    ''' <summary>
    ''' Returns 0 for a missing project, a NULL status or an error alike, so 0 does not tell these
    ''' apart.
    ''' </summary>
    Public Function GetProjectStatusId(ByVal projectId As Integer) As Integer
        Dim reader As SqliteDataReader
        Try
            getProjectStatusCmd.Parameters(0).Value = projectId
            reader = getProjectStatusCmd.ExecuteReader
            If reader.HasRows = False Then
                reader.Close()
                Return 0
            End If
            reader.Read()
            Dim StatusId As Integer = GetInt32(reader, 0)
            reader.Close()
            Return StatusId
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds the SQL by concatenating tableName and id, so tableName must be a plain table name:
    ''' GetRow("Project", 7) runs select * from Project where id=7. Unlike ExecSql, the text is not
    ''' passed through SqlServerStandIn.Sql. The result is one row as a Hashtable keyed by column
    ''' name, or Nothing when no row matches or anything fails.
    ''' </summary>
    Public Function GetRow(ByVal tableName As String, ByVal id As Integer) As Hashtable
        Dim reader As SqliteDataReader
        Try
            Dim sql As String
            sql = "select * from " & tableName & " where id=" & id
            Dim cmd As SqliteCommand = New SqliteCommand(sql, Con)
            cmd.CommandTimeout = COMMAND_TIMEOUT
            ' A single one-second pause when Con reports Executing; the state is checked once, not
            ' in a loop.
            If Con.State = ConnectionState.Executing Then
                Thread.Sleep(1000)
            End If
            ' Retries any ExecuteReader error, not only locks, pausing one second after each; the
            ' 25th failure is rethrown to the outer Catch, so a persistent error takes about 24
            ' seconds before GetRow returns Nothing.
            Dim cnt As Integer = 0
            Do
                Try
                    reader = cmd.ExecuteReader
                    Exit Do
                Catch ex As Exception
                    cnt += 1
                    If cnt < 25 Then
                        Thread.Sleep(1000)
                    Else
                        Throw ex
                    End If
                End Try
            Loop

            If reader Is Nothing Then
                Return Nothing
            End If
            If reader.HasRows = False Then
                reader.Close()
                Return Nothing
            End If
            reader.Read()
            Dim ht As New Hashtable
            For i As Integer = 0 To reader.FieldCount - 1
                Dim name As String = reader.GetName(i)
                Dim value As Object
                Try
                    ' Type names cover both the DBTYPE_ forms and SQLite declared types. NULLs in
                    ' integer, text, bit and double columns become 0, an empty string, False and
                    ' 0.0, so callers can cast without testing for DBNull; any other type name is
                    ' returned as GetValue gives it.
                    Select Case reader.GetDataTypeName(i).ToUpper
                        Case "DBTYPE_I4", "INT", "INTEGER"
                            If reader.IsDBNull(i) Then
                                value = 0
                            Else
                                value = reader.GetInt32(i)
                            End If
                        Case "DBTYPE_WVARCHAR", "DBTYPE_WLONGVARCHAR", "DBTYPE_VARCHAR", "TEXT"
                            If reader.IsDBNull(i) Then
                                value = ""
                            Else
                                value = reader.GetString(i)
                            End If
                        Case "DBTYPE_BOOL", "BIT"
                            If reader.IsDBNull(i) Then
                                value = False
                            Else
                                value = reader.GetBoolean(i)
                            End If
                        Case "DBTYPE_R8", "DOUBLE"
                            If reader.IsDBNull(i) Then
                                value = 0.0
                            Else
                                value = reader.GetDouble(i)
                            End If
                        Case "DBTYPE_DATE", "DATETIME"
                            ' No NULL test here: GetDateTime on a NULL throws, and the inner Catch
                            ' then stores GetValue's DBNull, so a NULL date reaches the caller as
                            ' DBNull rather than a default.
                            value = reader.GetDateTime(i)
                        Case Else
                            value = reader.GetValue(i)
                    End Select
                Catch ex As Exception
                    ' Any typed read that throws falls back to the raw value instead of failing
                    ' the whole row.
                    value = reader.GetValue(i)
                End Try
                ' Add throws on a repeated column name, and the outer Catch then turns the whole
                ' result into Nothing.
                ht.Add(name, value)
            Next
            reader.Close()
            Return ht
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Either hands the text to ExecRemoteSql or runs it on Con through the two-argument overload;
    ''' the remote path has none of that overload's retries.
    ''' </summary>
    Public Sub ExecSql(ByVal sql As String)
        If ExecuteSqlRemotely Then
            ExecRemoteSql(sql)
            Exit Sub
        End If
        ExecSql(sql, Con)
    End Sub

    ''' <summary>
    ''' Hands the SQL to another window: writes it to the cache file CacheFileName builds from this
    ''' process id and "sql", then sends message 23492 to Handle with the process id as the first
    ''' message argument, so the receiver can locate the file. Errors go to HandleException.
    ''' </summary>
    Private Sub ExecRemoteSql(ByVal sql As String)
        Try
            Dim processId As Integer = Process.GetCurrentProcess.Id
            Dim fileName As String = CacheFileName(processId, "sql")
            Dim sw As New StreamWriter(fileName)
            sw.Write(sql)
            sw.Close()
            SendMessage(Handle, 23492, processId, 0)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same hand-off with message 23493, after which it expects the receiver to have written the
    ''' result as DataSet XML to the "dt" cache file, and loads the first table from it. If that
    ''' file doesn't exist, the query runs locally on Con instead; any other error, including XML
    ''' holding no table, returns Nothing.
    ''' </summary>
    Private Function ExecRemoteSqlReturnDataTable(ByVal sql As String) As DataTable
        Try
            Dim processId As Integer = Process.GetCurrentProcess.Id
            Dim fileName As String = CacheFileName(processId, "sql")
            Dim sw As New StreamWriter(fileName)
            sw.Write(sql)
            sw.Close()
            SendMessage(Handle, 23493, processId, 0)
            fileName = CacheFileName(processId, "dt")
            Dim sr As New StreamReader(fileName)
            sr.ReadToEnd()
            sr.Close()
            Dim ds As New DataSet
            ds.ReadXml(fileName)
            Return ds.Tables(0)
        Catch ex As System.IO.FileNotFoundException
            Return ExecSqlReturnDataTable(sql, Con)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs SqlServerStandIn.Sql's rewrite once on Con, with no retry and no Try, so every error,
    ''' lock and open-reader errors included, reaches the caller; it ignores ExecuteSqlRemotely.
    ''' </summary>
    Public Sub BasicExecuteSql(sql As String)
        Dim cmd As SqliteCommand = New SqliteCommand(SqlServer.SqlServerStandIn.Sql(ModOleDb.Con, sql), ModOleDb.Con)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Builds a fresh command on each pass so a replaced connection takes effect. An
    ''' open-DataReader error reopens the shared Con and switches to the new one only when con was
    ''' that shared connection; a separate connection is retried as it is. Up to 50 reopens and 50
    ''' lock retries of 10 ms each; unlike ExecuteCommand these lock retries are neither counted in
    ''' NbrLocks nor logged. After that, or on any other error, the SQL and error are shown when
    ''' IsSqlServer is on, then HandleException runs.
    ''' </summary>
    Public Sub ExecSql(ByVal sql As String, ByVal con As SqliteConnection)
        Dim cnt As Integer
        Dim connCnt As Integer
        Do
            Try
                Dim cmd As SqliteCommand = New SqliteCommand(SqlServer.SqlServerStandIn.Sql(con, sql), con)
                cmd.ExecuteNonQuery()
                Exit Do
            Catch ex As Exception
                If IsOpenDataReaderException(ex) Then
                    ' Tested before CloseDatabase and OpenDatabase, because OpenDatabase replaces
                    ' ModOleDb.Con and the comparison made afterwards would fail for the old
                    ' object.
                    Dim wasShared As Boolean = con Is ModOleDb.Con
                    CloseDatabase()
                    OpenDatabase()
                    If wasShared Then con = ModOleDb.Con
                    connCnt += 1
                    If connCnt <= 50 Then Continue Do
                End If
                If IsLockException(ex) Then
                    cnt += 1
                    Thread.Sleep(10)
                    If cnt <= 50 Then
                        Continue Do
                    End If
                End If
                If ApplicationSettings.IsSqlServer Then
                    ' The caption's count is the number of lock failures, so it reads 0 tries for
                    ' an error that was never a lock and 51 once the lock budget is spent.
                    MsgBox(sql & vbCrLf & vbCrLf & ex.ToString,
                        MsgBoxStyle.Critical,
                        "Error Executing SQL - " & cnt & " tries")
                End If
                HandleException(ex)
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Nothing from either path means failure; an empty result comes back as a DataTable with no
    ''' rows.
    ''' </summary>
    Public Function ExecSqlReturnDataTable(ByVal sql As String) As DataTable
        Dim dt As DataTable
        If ExecuteSqlRemotely Then
            dt = ExecRemoteSqlReturnDataTable(sql)
        Else
            dt = ExecSqlReturnDataTable(sql, Con)
        End If
        Return dt
    End Function


    ''' <summary>
    ''' Writes a query result as XML for XmlToDataRows: table table1 inside DataSet dataset1, data
    ''' only, with no schema. If the query fails it returns at once and leaves any existing file
    ''' untouched.
    ''' </summary>
    Public Sub ExecSqltoXml(ByVal sql As String, ByVal fileName As String, ByVal con As SqliteConnection)
        Try
            Dim dt As DataTable = ExecSqlReturnDataTable(sql, con)
            If dt Is Nothing Then Exit Sub
            'fill in nulls with ""
            For Each dr As DataRow In dt.Rows
                For i As Integer = 0 To dt.Columns.Count - 1
                    ' WriteXml leaves out the element for a DBNull value, so a column null in
                    ' every row would vanish from the file; an empty string keeps the element. A
                    ' column that rejects "", such as an Int32 column, gets 0; one that rejects
                    ' both, such as a DateTime column, throws to the outer Catch and no file is
                    ' written.
                    If IsDBNull(dr(i)) Then
                        Try
                            dr(i) = ""
                        Catch ex As Exception
                            dr(i) = 0
                        End Try
                    End If
                Next
            Next
            ' These names become the element names in the file; XmlToDataRows infers its table
            ' from those elements and takes Tables(0), which is why exactly one table is written.
            dt.TableName = "table1"
            Dim ds As DataSet = New DataSet("dataset1")
            ds.Tables.Add(dt)
            ds.WriteXml(fileName)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty row collection when the file is missing or holds no table, and Nothing only
    ''' after an error. Since ExecSqltoXml writes no schema, ReadXml infers every column as a
    ''' string, so callers convert numbers themselves.
    ''' </summary>
    Public Function XmlToDataRows(ByVal fileName As String) As DataRowCollection
        Try
            If Not IO.File.Exists(fileName) Then
                Return New DataTable().Rows
            End If
            Dim xmlFile As XmlReader
            ' The reader is closed in Finally so that a malformed file doesn't stay open after
            ' ReadXml throws.
            xmlFile = XmlReader.Create(fileName, New XmlReaderSettings())
            Dim ds As New DataSet("dataset1")
            Try
                ds.ReadXml(xmlFile)
            Finally
                xmlFile.Close()
            End Try
            If ds.Tables.Count = 0 Then
                Return New DataTable().Rows
            End If
            Return ds.Tables(0).Rows
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs SqlServerStandIn.Sql's rewrite of the text on con and fills a new DataTable through an
    ''' adapter. There are no retries, so a lock error returns Nothing after HandleException, with a
    ''' message box showing the SQL when IsSqlServer is on.
    ''' </summary>
    Public Function ExecSqlReturnDataTable(ByVal sql As String, ByVal con As SqliteConnection) As DataTable
        Try
            Dim cmd As SqliteCommand = New SqliteCommand(SqlServer.SqlServerStandIn.Sql(con, sql), con)
            cmd.CommandTimeout = COMMAND_TIMEOUT
            cmd.CommandType = CommandType.Text
            Dim da As SqliteDataAdapter = New SqliteDataAdapter(cmd)
            Dim dt As DataTable = New DataTable
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            If ApplicationSettings.IsSqlServer Then
                MsgBox("Sql: " & sql & vbCrLf & ex.ToString())
            End If
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Each line is flushed at once, so it is on disk even if the process stops right after.
    ''' </summary>
    Public Sub Log(ByVal msg As String)
        Try
            LogSw.WriteLine(msg)
            LogSw.Flush()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The HasRows test lets callers Read on an empty result and get "" instead of an error; a NULL
    ''' column also reads as "".
    ''' </summary>
    Public Function GetString(ByVal reader As SqliteDataReader, ByVal ordinal As Integer) As String
        If Not reader.HasRows Then Return ""
        If reader.IsDBNull(ordinal) Then Return ""
        Return reader.GetString(ordinal)
    End Function

    ''' <summary>
    ''' Same rules as GetString, giving False for no rows or a NULL column.
    ''' </summary>
    Public Function GetBoolean(ByVal reader As SqliteDataReader, ByVal ordinal As Integer) As Boolean
        If Not reader.HasRows Then Return False
        If reader.IsDBNull(ordinal) Then Return False
        Return reader.GetBoolean(ordinal)
    End Function

    ''' <summary>
    ''' AppendAllText opens and closes the file on each call, and nothing in this module truncates
    ''' it, so it keeps growing across runs.
    ''' </summary>
    Public Sub LogLock(sql As String)
        ' One line per lock retry, read by the program's lock statistics (frmLocks).
        File.AppendAllText(LOCK_LOG, sql & vbCrLf)
    End Sub

    ''' <summary>
    ''' Matches LOCKED anywhere in the uppercased ToString, which covers the message, inner
    ''' exceptions and the stack trace; SQLite's "database is locked" and "database table is locked"
    ''' both qualify.
    ''' </summary>
    Public Function IsLockException(ex As Exception) As Boolean
        If InStr(ex.ToString.ToUpper, "LOCKED") > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Like with * at both ends is a contains test on the full ToString, so the phrase is found
    ''' even when it sits in an inner exception.
    ''' </summary>
    Public Function IsOpenDataReaderException(ex As Exception) As Boolean
        If ex.ToString Like "*There is already an open DataReader associated with this Connection*" Then
            Return True
        End If
        Return False
    End Function

End Module
