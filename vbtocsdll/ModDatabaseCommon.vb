''' <summary>
''' Stores and reads project lists (project groups), the projects they contain and the link rows
''' between them. It also has small helpers that turn query results into plain values, transaction
''' commands, and a lazily filled cache of problem-type descriptions. Each operation builds SQL text
''' from integer ids and SqlString-quoted text and passes it to ExecSql or ExecSqlReturnDataTable.
''' The read helpers turn a missing table, an empty result or a database null into Nothing, "" or 0,
''' so 0 also means "not found". Inserts re-query by name to get the new id, and a group's link rows
''' are deleted before the group itself.
''' </summary>
Public Module ModDatabaseCommon
    ''' <summary>
    ''' Maps a problem type to its long description; entries are never removed, so a lookup that
    ''' found nothing stays cached as "" for the life of the process.
    ''' </summary>
    Private m_LongDescriptions As New Hashtable

    Public Sub DeleteProjectList(ByVal projectGroupId As Integer)
        Try
            ' Only the No answer aborts; with YesNo the other possible answer is Yes.
            Dim answer As MsgBoxResult = MsgBox("Are You Sure You Want to Delete this Project List (no actual VB projects will be deleted)?", MsgBoxStyle.YesNo, "Confirm Delete")
            If answer = MsgBoxResult.No Then Return

            ' Failures during deletion go to HandleException instead of reaching the caller.
            DeleteProjectGroup(projectGroupId)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Public Sub DeleteProjectGroup(ByVal projectGroupId As Integer)
        ' Id 0 is what the lookup helpers return for "not found", so it is treated as nothing to
        ' delete.
        If projectGroupId = 0 Then Return
        ' Link rows are removed before the group row so none point at a deleted group; the project
        ' rows themselves stay.
        DeleteProjectGroupProjects(projectGroupId)
        ExecSql(DELETE_COMMAND & " FROM projectgroup WHERE id = " & projectGroupId)
    End Sub

    Public Sub DeleteProjectGroupProjects(ByVal projectGroupId As Integer)
        ExecSql(DELETE_COMMAND & " FROM projectgroupproject WHERE projectgroupid = " & projectGroupId)
    End Sub

    Public Function GetProjectGroupName(ByVal projectGroupId As Integer) As String
        Return ExecSqlReturnFirstString("SELECT Name from ProjectGroup WHERE Id = " & projectGroupId)
    End Function

    Public Function ExecSqlReturnFirstRow(ByVal sql As String) As DataRow
        Dim dt As DataTable = ExecSqlReturnDataTable(sql)
        ' A missing table and an empty result both give Nothing, so callers must check for it.
        If dt Is Nothing Then Return Nothing
        If dt.Rows.Count = 0 Then Return Nothing
        Dim dr As DataRow = dt.Rows(0)
        Return dr
    End Function

    Public Function SqlString(ByVal s As String) As String
        ' The value is trimmed, then each single quote is doubled and the whole is wrapped in
        ' quotes, e.g. " O'Neil " becomes 'O''Neil'. A Nothing argument throws on Trim.
        Return "'" & s.Trim.Replace("'", "''") & "'"
    End Function

    Public Function ExecSqlReturnFirstString(ByVal sql As String) As String
        Try
            Dim dt As DataTable = ExecSqlReturnDataTable(sql)
            If dt Is Nothing Then Return ""
            If dt.Rows.Count = 0 Then Return ""
            Dim dr As DataRow = dt.Rows(0)
            If IsDBNull(dr.Item(0)) Then Return ""
            ' Relies on implicit conversion of the first column to String.
            Return dr(0)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function RowAsString(ByVal row As DataRow, ByVal columnName As String) As String
        ' A database null comes back as "" rather than throwing on conversion.
        If IsDBNull(row.Item(columnName)) Then Return ""
        Return row.Item(columnName)
    End Function

    Public Function GetProjectsInProjectGroup(ByVal projectGroupId As Integer) As Dictionary(Of Integer, VisualStudioVersionEnum)
        Dim answer As New Dictionary(Of Integer, VisualStudioVersionEnum)
        ' Because of the inner join to projectstatus, projects whose projectstatusid has no
        ' matching status row are left out.
        Dim sql As String = "SELECT p.Id, p.VSVersion FROM projectgroup AS pg, project AS p, projectgroupproject AS pgp, projectstatus AS ps WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id And p.projectstatusid=ps.id"

        For Each row As DataRow In ExecSqlReturnDataRows(sql)
            ' Dictionary.Add throws on a duplicate key, so a project linked twice to the same
            ' group raises here.
            answer.Add(row.Item(0), VisualStudioVersionFromString(row.Item(1)))
        Next

        Return answer
    End Function

    Public Function ExecSqlReturnDataRows(ByVal sql As String) As DataRowCollection
        Dim dt As DataTable = ExecSqlReturnDataTable(sql)
        ' Gives Nothing rather than an empty collection when no table came back.
        If dt Is Nothing Then Return Nothing
        Return dt.Rows
    End Function

    Public Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String, Optional ByVal overrideVsVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined) As DataRow
        ' Creates or finds the project row but not the link row, so the result is Nothing when the
        ' project is not yet in the group.
        Dim projectId As Integer = InsertOrFindProject(projectFileName, overrideVsVersion)
        Return GetProjectGroupProject(projectGroupId, projectId)
    End Function

    Public Function GetProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As DataRow
        Dim dr As DataRowCollection = ExecSqlReturnDataRows("SELECT * FROM projectgroupproject WHERE projectGroupId = " & projectGroupId & " And projectId = " & projectId)
        If dr Is Nothing Then Return Nothing
        If dr.Count = 0 Then Return Nothing
        Return dr.Item(0)
    End Function

    Public Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String)
        ' When the name is unknown, FindProject yields 0, and the delete then targets projectid 0.
        Dim projectId As Integer = FindProject(projectFileName)
        DeleteProjectGroupProject(projectGroupId, projectId)
    End Sub

    Public Sub DeleteProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer)
        ExecSql(DELETE_COMMAND & " FROM projectgroupproject WHERE projectgroupid = " & projectGroupId & " And projectid = " & projectId)
    End Sub

    ''' <summary>
    ''' When con is passed, the query runs on that connection; otherwise the default overload is
    ''' used.
    ''' </summary>
    Public Function ExecSqlReturnFirstInt(ByVal sql As String, Optional ByVal con As Mono.Data.Sqlite.SqliteConnection = Nothing) As Integer
        Try
            Dim dt As DataTable
            If con Is Nothing Then
                dt = ExecSqlReturnDataTable(sql)
            Else
                dt = ExecSqlReturnDataTable(sql, con)
            End If
            If dt Is Nothing Then Return 0
            If dt.Rows.Count = 0 Then Return 0
            ' A null value, a missing table and no rows all give 0, as does any exception after
            ' HandleException.
            If dt.Rows(0).IsNull(0) Then Return 0
            Return dt.Rows(0).Item(0)
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Public Function FindProject(ByVal fileName As String) As Integer
        Try
            Return ExecSqlReturnFirstInt("SELECT Id FROM Project WHERE Name = " & SqlString(fileName))
        Catch ex As Exception
            ' Errors here are shown in a message box instead of going through HandleException.
            MsgBox(ex.ToString)
            Return 0
        End Try
    End Function

    Public Function GetOrInsertProjectGroupNamed(ByVal name As String) As Integer
        ' An empty name returns 0 without touching the database.
        If name = "" Then Return 0
        Dim groupId As Integer = GetProjectGroupNamed(name)
        If groupId <> 0 Then Return groupId
        Return InsertProjectGroup(name)
    End Function

    Public Function GetProjectGroupNamed(ByVal name As String) As Integer
        Return ExecSqlReturnFirstInt("SELECT Id FROM projectgroup WHERE name=" & SqlString(name))
    End Function

    Public Function InsertProject(ByVal fileName As String, Optional ByVal overrideVsVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined) As Integer
        Try
            ' With no backslash or slash, the whole string is taken as the file name.
            Dim vals() As String = fileName.Split("\"c, "/"c)
            ' Takes the last path segment, e.g. "C:\a\b\App.vbproj" gives "App.vbproj".
            Dim onlyFileName As String = vals(UBound(vals))
            Dim vsVersion As VisualStudioVersionEnum
            ' An explicit version wins; otherwise the version is read from the project file.
            If overrideVsVersion <> VisualStudioVersionEnum.Undetermined Then
                vsVersion = overrideVsVersion
            Else
                vsVersion = ProjectFileVersion(fileName)
            End If
            Dim vsVersionString As String = VisualStudioVersionToString(vsVersion)
            ' Drops the last 7 characters (the length of ".vbproj") and appends ".csproj", so
            ' App.vbproj becomes App.csproj. A name shorter than 7 characters makes Left throw,
            ' and the handler below then returns 0.
            Dim targetFileName As String = Left(onlyFileName, onlyFileName.Length - 7) & ".csproj"
            Dim targetDirectory As String = BuildDefaultTargetDirectory(System.IO.Path.GetDirectoryName(fileName))
            ' No separator is inserted, so the path is correct only if targetDirectory already
            ' ends with one.
            Dim targetProjectName As String = targetDirectory & targetFileName
            ' Uses INSERT ... SELECT with literal values; OverrideTargetFolder starts as false.
            ExecSql("INSERT INTO project (name, nameWithoutDirectory, VSVersion, TargetFileName, TargetDirectory, TargetProjectName, OverrideTargetFolder) " &
                "SELECT " &
                SqlString(fileName) & "," &
                SqlString(onlyFileName) & "," &
                SqlString(vsVersionString) & "," &
                SqlString(targetFileName) & "," &
                SqlString(targetDirectory) & "," &
                SqlString(targetProjectName) & "," &
                BoolToSql(False))
            ' The new id is read back by the same trimmed name; if the name appears more than
            ' once, the first matching row's id is returned.
            Return FindProject(fileName)
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return 0
        End Try
    End Function

    Public Function InsertProjectGroup(ByVal name As String) As Integer
        ExecSql("INSERT INTO projectgroup (name) " &
            "SELECT " &
            SqlString(name))
        ' Same read-back pattern as InsertProject: the id comes from a lookup by name, not from
        ' the insert.
        Return GetProjectGroupNamed(name)
    End Function

    Public Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectFileName As String) As Integer
        Dim projectId As Integer = InsertOrFindProject(projectFileName)
        ' 0 means the project could not be found or inserted, so no link row is written.
        If projectId = 0 Then Return 0
        Return InsertProjectGroupProject(projectGroupId, projectId)
    End Function

    Public Function InsertProjectGroupProject(ByVal projectGroupName As String, ByVal projectId As Integer) As Integer
        Return InsertProjectGroupProject(GetOrInsertProjectGroupNamed(projectGroupName), projectId)
    End Function

    Public Function InsertProjectGroupProject(ByVal projectGroupId As Integer, ByVal projectId As Integer) As Integer
        ExecSql("INSERT INTO projectgroupproject (projectgroupid, projectid) " &
            "SELECT " &
            projectGroupId & "," &
            projectId)
        ' Returns the project id, not an id for the link row.
        Return projectId
    End Function

    Public Function GetLongDescription(ByVal descPassed As String, ByVal problemTypeId As ProblemTypes) As String
        Try
            If descPassed Is Nothing Then Return ""
            ' Nothing returns "" without any lookup; non-empty text is used as is, and only an
            ' empty string falls back to the stored default.
            If (descPassed.Length > 0) Then Return descPassed
            Return GetDefaultLongDescription(problemTypeId)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function GetDefaultLongDescription(ByVal problemTypeId As ProblemTypes) As String
        ' Only the first request for each problem type queries the database; later calls are
        ' answered from the cache.
        If Not m_LongDescriptions.ContainsKey(problemTypeId) Then
            Dim desc As String = ExecSqlReturnFirstString("select LongDescription from ProblemType where Id = " & problemTypeId)
            m_LongDescriptions.Add(problemTypeId, desc)
        End If
        Return m_LongDescriptions(problemTypeId)
    End Function

    Public Sub BeginTran()
        ' Sent as plain SQL, so transaction nesting and scope follow the database's own rules.
        ExecSql("BEGIN TRANSACTION")
    End Sub

    Public Sub Commit()
        ExecSql("COMMIT")
    End Sub

    Public Sub Rollback()
        ExecSql("ROLLBACK")
    End Sub

    Public Function GetInteger(ByVal row As DataRow, ByVal columnIndex As Integer) As Integer
        Try
            If row Is Nothing Then Return 0
            If row.IsNull(columnIndex) Then Return 0
#If DEBUG Then
            ' Debug builds convert explicitly, and release builds rely on implicit conversion;
            ' both give the same result for numeric values.
            Return CInt(row(columnIndex))
#Else
            Return row(columnIndex)
#End If
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Public Function GetDouble(ByVal row As DataRow, ByVal columnIndex As Integer) As Double
        Try
            If row Is Nothing Then Return 0
            If row.IsNull(columnIndex) Then Return 0
            ' The value is taken as text and parsed with CDbl. If that throws, each point is
            ' replaced by a comma and the text is parsed again. A second failure reaches the outer
            ' handler and returns 0.
            Dim d As String = row(columnIndex)
            Try
                Return CDbl(d)
            Catch ex As Exception
                d = Replace(d, ".", ",")
                Return CDbl(d)
            End Try
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Public Function BoolToSql(ByVal b As Boolean) As String
        ' SQL Server gets 1 or 0, converted implicitly to the string "1" or "0"; other databases
        ' get "True" or "False".
        If ApplicationSettings.IsSqlServer Then
            If b Then Return 1
            Return 0
        End If
        Return b.ToString
    End Function
End Module
