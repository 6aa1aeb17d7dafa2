' Stand-in for Microsoft SQL Server, which can't be had here. The server's catalog is a second
' SQLite database file (made from the same schema script as the local database) kept in a
' "SqlServer" folder beside the local database; every server name maps to this machine. ModOleDb
' reaches it over the same SQLite code path as the local database, and hands the T-SQL it sends
' to this module, which rewrites the forms the program uses for SQLite: top n, with (nolock),
' dbo., convert(varchar(n), x), information_schema.tables, truncate table, set identity_insert,
' "if (select count(*) ...) = 0 insert ...", a number run into the next keyword, and the
' stored procedures the program EXECs, written from their callers. Text inside quoted literals
' is never rewritten.
Imports System.Text.RegularExpressions

Namespace SqlServer

    Public Module SqlServerStandIn

        ' Connection strings handed out for the server's catalogs; a connection opened with one of
        ' them is a server connection.
        Private ReadOnly ServerConnectionStrings As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' The SQLite connection string of the catalog named by a SQL Server connection string
        ''' (OLE DB or SqlClient form): folder\SqlServer\catalog.db.
        ''' </summary>
        Public Function ConnectionString(ByVal sqlServerConnectionString As String, ByVal folder As String) As String
            Dim catalog As String = "master"
            For Each part As String In sqlServerConnectionString.Split(";"c)
                Dim kv() As String = part.Split("="c)
                If kv.Length = 2 AndAlso (kv(0).Trim.ToUpper = "INITIAL CATALOG" OrElse kv(0).Trim.ToUpper = "DATABASE") Then
                    catalog = kv(1).Trim
                End If
            Next
            Dim s As String = "Data Source=""" & Path.Combine(Path.Combine(folder, "SqlServer"), catalog & ".db") & """"
            SyncLock ServerConnectionStrings
                ServerConnectionStrings.Add(s)
            End SyncLock
            Return s
        End Function

        Public Function CatalogFileName(ByVal connectionString As String) As String
            Return connectionString.Substring(connectionString.IndexOf("=") + 1).Trim(""""c)
        End Function

        ''' <summary>
        ''' The SQL to run on con: rewritten for SQLite when con is a server connection, else as given.
        ''' </summary>
        Public Function Sql(ByVal con As IDbConnection, ByVal tsql As String) As String
            If con Is Nothing Then Return tsql
            SyncLock ServerConnectionStrings
                If Not ServerConnectionStrings.Contains(con.ConnectionString) Then Return tsql
            End SyncLock
            Return ToSqlite(tsql)
        End Function

        ' The stored procedures, by name: SQLite statements with {0}, {1}... for the EXEC arguments.
        ' Project status ids are those of ModCommon.ProjectStatus (3 converted successfully, 4 with
        ' errors). MccProject.Status goes 'not started' -> 'converting' -> 'done' or 'exception'.
        ' One run at a time: StartMccRun ends a run still running and replaces its projects.
        Private ReadOnly Procedures As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"DeleteProblemsNotesErrors",
                "DELETE FROM Problem WHERE ProjectId = {0}; DELETE FROM ConversionNote WHERE ProjectId = {0}; " &
                "DELETE FROM CompilerError WHERE ProjectId = {0};"},
            {"StartMccRun",
                "UPDATE MccRun SET Status = 'Cancelled' WHERE Status = 'Running'; " &
                "INSERT INTO MccRun (NbrProjects, Status, StartTime) SELECT count(*), 'Running', strftime('%Y-%m-%d %H:%M:%f', 'now', 'localtime') " &
                "FROM ProjectGroupProject g INNER JOIN Project p ON p.Id = g.ProjectId WHERE g.ProjectGroupId = {0}; " &
                "DELETE FROM MccProject; " &
                "INSERT INTO MccProject (MccRunId, ProjectId, VSVersion, Status) SELECT (SELECT max(MccRunId) FROM MccRun), p.Id, p.VSVersion, 'not started' " &
                "FROM ProjectGroupProject g INNER JOIN Project p ON p.Id = g.ProjectId WHERE g.ProjectGroupId = {0};"},
            {"GetProjectIdToConvert",
                "DELETE FROM MccAssignedProject WHERE MccRunId = {2} AND Machine = {1} AND ProcessId = {0}; " &
                "INSERT INTO MccAssignedProject (ProjectId, MccRunId, Machine, ProcessId) SELECT ProjectId, {2}, {1}, {0} FROM MccProject " &
                "WHERE MccRunId = {2} AND Status = 'not started' AND VSVersion = {3} " &
                "AND (SELECT Status FROM MccRun WHERE MccRunId = {2}) = 'Running' ORDER BY ProjectId LIMIT 1; " &
                "UPDATE MccProject SET Status = 'converting', Machine = {1} WHERE MccRunId = {2} AND ProjectId IN " &
                "(SELECT ProjectId FROM MccAssignedProject WHERE MccRunId = {2} AND Machine = {1} AND ProcessId = {0});"},
            {"ProjectDoneConverting",
                "UPDATE MccProject SET Status = 'done' WHERE MccRunId = {0} AND ProjectId = {1} AND Status = 'converting';"},
            {"InsertMccException",
                "INSERT INTO MccException (MccRunId, ProjectId, Message, ExceptionDate) VALUES ({0}, {1}, {2}, datetime('now', 'localtime')); " &
                "UPDATE MccProject SET Status = 'exception' WHERE MccRunId = {0} AND ProjectId = {1};"},
            {"ConversionResults",
                "DELETE FROM MccResults; " &
                "INSERT INTO MccResults (Machine, Converting, Successful, Errors, CantConvert, Total, ResultsOrder) " &
                "SELECT m.Machine, sum(m.Status = 'converting'), sum(m.Status = 'done' AND p.ProjectStatusId = 3), " &
                "sum(m.Status = 'done' AND p.ProjectStatusId = 4), " &
                "sum(m.Status = 'exception' OR (m.Status = 'done' AND coalesce(p.ProjectStatusId, 0) NOT IN (3, 4))), count(*), 1 " &
                "FROM MccProject m LEFT JOIN Project p ON p.Id = m.ProjectId WHERE m.MccRunId = {0} AND m.Machine IS NOT NULL GROUP BY m.Machine; " &
                "INSERT INTO MccResults (Machine, Converting, Successful, Errors, CantConvert, Total, ResultsOrder) " &
                "SELECT 'Total', coalesce(sum(Converting), 0), coalesce(sum(Successful), 0), coalesce(sum(Errors), 0), " &
                "coalesce(sum(CantConvert), 0), coalesce(sum(Total), 0), 2 FROM MccResults;"},
            {"CompleteConversion",
                "UPDATE MccRun SET Status = 'Completed' WHERE MccRunId = {0};"},
            {"StopConversion",
                "UPDATE MccRun SET Status = 'Cancelled' WHERE MccRunId = {0}; " &
                "UPDATE MccProject SET Status = 'cancelled' WHERE MccRunId = {0} AND Status = 'not started';"}
        }

        ''' <summary>
        ''' Rewrites one T-SQL statement (or EXEC of a stored procedure) for SQLite.
        ''' </summary>
        Public Function ToSqlite(ByVal tsql As String) As String
            ' Quoted literals are set aside so that nothing inside them is rewritten.
            Dim literals As New List(Of String)
            Dim s As String = Regex.Replace(tsql.Trim.TrimEnd(";"c), "'(?:[^']|'')*'",
                Function(m As Match)
                    literals.Add(m.Value)
                    Return ChrW(1) & (literals.Count - 1) & ChrW(2)
                End Function)

            Dim exec As Match = Regex.Match(s, "^exec(ute)?\s+(dbo\.)?(\w+)\s*(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If exec.Success AndAlso Procedures.ContainsKey(exec.Groups(3).Value) Then
                Dim args As New List(Of Object)
                For Each arg As String In exec.Groups(4).Value.Split(","c)
                    arg = arg.Trim
                    ' T-SQL takes a bare word as a string argument.
                    If arg <> "" AndAlso Not IsNumeric(arg) AndAlso Not arg.StartsWith(ChrW(1)) AndAlso arg.ToUpper <> "NULL" Then
                        arg = "'" & arg.Replace("'", "''") & "'"
                    End If
                    args.Add(arg)
                Next
                s = String.Format(Procedures(exec.Groups(3).Value), args.ToArray)
            Else
                s = Regex.Replace(s, "\bdbo\.", "", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\s*with\s*\(\s*nolock\s*\)", "", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "^truncate\s+table\s+", "DELETE FROM ", RegexOptions.IgnoreCase)
                ' SQLite takes explicit values for its row ids without being asked.
                s = Regex.Replace(s, "^set\s+identity_insert\s+.*$", "SELECT 0", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                s = Regex.Replace(s, "\binformation_schema\.tables\b",
                    "(SELECT name AS table_name, CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END AS table_type " &
                    "FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%')", RegexOptions.IgnoreCase)
                s = ConvertToSubstr(s)
                ' T-SQL reads "id=1group by" as "id=1 group by"; SQLite wants the space.
                s = Regex.Replace(s, "\b(\d+)(group|order|and|or)\b", "$1 $2", RegexOptions.IgnoreCase)
                Dim top As Match = Regex.Match(s, "^(select\s+(distinct\s+)?)top\s+(\d+)\s+", RegexOptions.IgnoreCase)
                If top.Success Then
                    s = top.Groups(1).Value & s.Substring(top.Length) & " LIMIT " & top.Groups(3).Value
                End If
                s = IfCountInsert(s)
            End If

            Return Regex.Replace(s, ChrW(1) & "(\d+)" & ChrW(2), Function(m As Match) literals(CInt(m.Groups(1).Value)))
        End Function

        ' convert(varchar(n), x) becomes substr(x, 1, n).
        Private Function ConvertToSubstr(ByVal s As String) As String
            Do
                Dim m As Match = Regex.Match(s, "convert\s*\(\s*n?varchar\s*\(\s*(\d+)\s*\)\s*,", RegexOptions.IgnoreCase)
                If Not m.Success Then Return s
                Dim close As Integer = ClosingParen(s, m.Index + s.Substring(m.Index).IndexOf("("))
                If close < 0 Then Return s
                s = s.Substring(0, m.Index) & "substr(" & s.Substring(m.Index + m.Length, close - m.Index - m.Length) &
                    ", 1, " & m.Groups(1).Value & ")" & s.Substring(close + 1)
            Loop
        End Function

        ' "if (select count(*) ...) = 0 insert into t select ..." becomes
        ' "insert into t select ... where (select count(*) ...) = 0".
        Private Function IfCountInsert(ByVal s As String) As String
            Dim m As Match = Regex.Match(s, "^if\s*\(", RegexOptions.IgnoreCase)
            If Not m.Success Then Return s
            Dim close As Integer = ClosingParen(s, m.Length - 1)
            If close < 0 Then Return s
            Dim rest As Match = Regex.Match(s.Substring(close + 1), "^\s*(=|<>|<|>)\s*(\d+)\s+(insert\s.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not rest.Success Then Return s
            Dim condition As String = s.Substring(m.Length - 1, close - m.Length + 2) & " " & rest.Groups(1).Value & " " & rest.Groups(2).Value
            Dim insert As String = rest.Groups(3).Value
            If Regex.IsMatch(insert, "\bwhere\b", RegexOptions.IgnoreCase) Then
                Return insert & " AND " & condition
            End If
            Return insert & " WHERE " & condition
        End Function

        Private Function ClosingParen(ByVal s As String, ByVal open As Integer) As Integer
            Dim depth As Integer = 0
            For i As Integer = open To s.Length - 1
                If s(i) = "("c Then depth += 1
                If s(i) = ")"c Then
                    depth -= 1
                    If depth = 0 Then Return i
                End If
            Next
            Return -1
        End Function

    End Module

End Namespace
