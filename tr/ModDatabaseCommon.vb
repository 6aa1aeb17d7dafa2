''' <summary>
''' Stores and looks up project lists (project groups), the projects in them, and project problems
''' in a database through ExecSql and ExecSqlReturnDataTable. Each query is built as a string: text
''' values go through SqlString for quoting, and integer values are added as they are. The lookup
''' helpers turn a missing table, no rows or a NULL into 0, "" or Nothing instead of raising, so
''' callers test for those values. An insert is followed by a select on the same name to get the new
''' Id. Problem descriptions fall back to ProblemType defaults, which are held in a shared cache.
''' </summary>
Public Module ModDatabaseCommon

    ''' <summary>
    ''' Cache of default long descriptions keyed by problem type. GetDefaultLongDescription fills it
    ''' on the first request for each type and nothing here clears it, so later edits to ProblemType
    ''' rows are not seen.
    ''' </summary>
    Private m_LongDescriptions As New Hashtable

    Sub DeleteProjectList(projectGroupId As Integer)
        Try
            ' Answering No exits before anything is deleted; errors from the delete go to
            ' HandleException instead of being raised.
            If MsgBox("Are You Sure You Want to Delete this Project List (no actual VB projects will be deleted)?", MsgBoxStyle.YesNo, "Confirm Delete") = MsgBoxResult.No Then Exit Sub
            DeleteProjectGroup(projectGroupId)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    Sub DeleteProjectGroup(projectGroupId As Integer)
        ' Id 0 is treated as no group, which is also the value the lookup helpers return when
        ' nothing matches.
        If projectGroupId = 0 Then Exit Sub
        ' Link rows are removed before the group row so that no projectgroupproject row is left
        ' pointing at a missing group; the project rows themselves are kept.
        DeleteProjectGroupProjects(projectGroupId)
        ExecSql(DELETE_COMMAND & " FROM projectgroup WHERE id = " & projectGroupId)
    End Sub

    Sub DeleteProjectGroupProjects(projectGroupId As Integer)
        ExecSql(DELETE_COMMAND & " FROM projectgroupproject WHERE projectgroupid = " & projectGroupId)
    End Sub

    Function GetProjectGroupName(projectGroupId As Integer) As String
        ' Gives "" when no group has this Id.
        Return ExecSqlReturnFirstString("SELECT Name from ProjectGroup WHERE Id = " & projectGroupId)
    End Function

    Function ExecSqlReturnFirstRow(sql As String) As DataRow
        Dim dt As DataTable = ExecSqlReturnDataTable(sql)
        ' Returns Nothing both when no table comes back and when the table is empty.
        If dt Is Nothing Then Return Nothing
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>
    ''' Leading and trailing spaces are also trimmed, so " it's a test " becomes 'it''s a test'.
    ''' </summary>
    Function SqlString(s As String) As String
        ' replace single quotes with two single quotes to escape them out
        Return "'" & s.Trim.Replace("'", "''") & "'"
    End Function

    Function ExecSqlReturnFirstString(sql As String) As String
        Try
            Dim dt As DataTable = ExecSqlReturnDataTable(sql)
            If dt Is Nothing Then Return ""
            If dt.Rows.Count = 0 Then Return ""
            Dim row As DataRow = dt.Rows(0)
            ' A NULL first value gives "", the same result as no rows, so callers can't tell the
            ' two apart.
            If IsDBNull(row(0)) Then Return ""
            Return row(0)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Function RowAsString(row As DataRow, columnName As String) As String
        ' A NULL column gives "" rather than raising on the string conversion.
        If IsDBNull(row(columnName)) Then Return ""
        Return row(columnName)
    End Function

    Function GetProjectsInProjectGroup(projectGroupId As Integer) As Dictionary(Of Integer, VisualStudioVersionEnum)
        Dim result As New Dictionary(Of Integer, VisualStudioVersionEnum)
        ' These are inner joins, so a project whose projectstatusid matches no projectstatus row
        ' is left out of the result.
        Dim sql As String = "SELECT p.Id, p.VSVersion FROM projectgroup AS pg, project AS p, projectgroupproject AS pgp, projectstatus AS ps WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id And p.projectstatusid=ps.id"
        For Each row As DataRow In ExecSqlReturnDataRows(sql)
            ' Keys are project Ids, and Add raises if the same Id comes back twice.
            result.Add(row(0), VisualStudioVersionFromString(row(1)))
        Next
        Return result
    End Function

    Function ExecSqlReturnDataRows(sql As String) As DataRowCollection
        Dim dt As DataTable = ExecSqlReturnDataTable(sql)
        ' Callers must handle Nothing as well as an empty collection.
        If dt Is Nothing Then Return Nothing
        Return dt.Rows
    End Function

    Function GetProjectGroupProject(projectGroupId As Integer, projectFileName As String, Optional overrideVsVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined) As DataRow
        ' Creates the project row if the file isn't known yet, so this lookup can insert into
        ' project even when no link row exists.
        Dim projectId As Integer = InsertOrFindProject(projectFileName, overrideVsVersion)
        Return GetProjectGroupProject(projectGroupId, projectId)
    End Function

    Function GetProjectGroupProject(projectGroupId As Integer, projectId As Integer) As DataRow
        Dim rows As DataRowCollection = ExecSqlReturnDataRows("SELECT * FROM projectgroupproject WHERE projectGroupId = " & projectGroupId & " And projectId = " & projectId)
        If rows Is Nothing Then Return Nothing
        If rows.Count = 0 Then Return Nothing
        Return rows(0)
    End Function

    Sub DeleteProjectGroupProject(projectGroupId As Integer, projectFileName As String)
        ' An unknown file gives 0 from FindProject, so the delete then matches projectid 0.
        Dim projectId As Integer = FindProject(projectFileName)
        DeleteProjectGroupProject(projectGroupId, projectId)
    End Sub

    Sub DeleteProjectGroupProject(projectGroupId As Integer, projectId As Integer)
        ExecSql(DELETE_COMMAND & " FROM projectgroupproject WHERE projectgroupid = " & projectGroupId & " And projectid = " & projectId)
    End Sub

    ' With optional parameter con, run the given sql inside a current transaction 
    Function ExecSqlReturnFirstInt(sql As String, Optional ByVal con As Mono.Data.Sqlite.SqliteConnection = Nothing) As Integer
        Try
            Dim dt As DataTable
            If con Is Nothing Then
                dt = ExecSqlReturnDataTable(sql)
            Else
                dt = ExecSqlReturnDataTable(sql, con)
            End If
            ' Nothing in an Integer function becomes 0, so no table, no rows, a NULL and a caught
            ' error all give 0.
            If dt Is Nothing Then Return Nothing
            If dt.Rows.Count = 0 Then Return Nothing
            If dt.Rows(0).IsNull(0) Then Return Nothing
            Return dt.Rows(0)(0)
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    Function FindProject(fileName As String) As Integer
        ' The fileName passed here is the fully qualified file name
        Dim res As Integer
        Try
            ' The match is exact against the trimmed name, and errors inside the query are already
            ' turned into 0 by ExecSqlReturnFirstInt.
            res = ExecSqlReturnFirstInt("SELECT Id FROM Project WHERE Name = " & SqlString(fileName))
        Catch ex As Exception
            MsgBox(ex.ToString())
            Return 0
        End Try
        Return res
    End Function

    ' This function gets the project group id, and creates the project group if it doesn't exist.
    Function GetOrInsertProjectGroupNamed(name As String) As Integer
        ' An empty name gives 0 without touching the database.
        If name = "" Then Return 0
        Dim projectGroupId = GetProjectGroupNamed(name)
        ' The Integer is tested as a Boolean, so any nonzero Id counts as found and 0 falls
        ' through to the insert.
        If projectGroupId Then Return projectGroupId
        Return InsertProjectGroup(name)
    End Function

    Function GetProjectGroupNamed(name As String) As Integer
        Return ExecSqlReturnFirstInt("SELECT Id FROM projectgroup WHERE name=" & SqlString(name))
    End Function

    Function InsertOrFindProject(fileName As String, Optional overrideVsVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined) As Integer
        Dim projectId As Integer = FindProject(fileName)
        ' 0 means not found, so only then is a new row written.
        If projectId = 0 Then projectId = InsertProject(fileName, overrideVsVersion)
        Return projectId
    End Function

    Function InsertProject(fileName As String, Optional overrideVsVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined) As Integer
        ' The fileName passed here is the fully qualified file name
        Try
            ' Splitting on backslash leaves the bare file name in the last element, e.g.
            ' C:\src\App\App.vbproj gives App.vbproj.
            Dim ar() As String = Split(fileName, "\")

            Dim vmNameWithoutDirectory As String = ar(UBound(ar))
            Dim vmVSVersion As VisualStudioVersionEnum
            If overrideVsVersion <> VisualStudioVersionEnum.Undetermined Then
                vmVSVersion = overrideVsVersion
            Else
                vmVSVersion = ProjectFileVersion(fileName)
            End If

            Dim vmVisualStudioVersionAsString As String = VisualStudioVersionToString(vmVSVersion)
            ' The last seven characters are dropped, which for a name ending in .vbproj is exactly
            ' the extension, so App.vbproj becomes App.csproj.
            Dim vmTargetFileName As String = Left(vmNameWithoutDirectory, vmNameWithoutDirectory.Length - 7) & ".csproj"
            Dim vmTargetDirectory As String = BuildDefaultTargetDirectory(System.IO.Path.GetDirectoryName(fileName))
            Dim vmTargetProjectName As String = vmTargetDirectory & vmTargetFileName

            ' OverrideTargetFolder starts as false, written in whatever form BoolToSql gives for
            ' the current database.
            ExecSql("INSERT INTO project (name, nameWithoutDirectory, VSVersion, TargetFileName, TargetDirectory, TargetProjectName, OverrideTargetFolder) SELECT " & SqlString(fileName) & "," & SqlString(vmNameWithoutDirectory) & "," & SqlString(vmVisualStudioVersionAsString) & "," & SqlString(vmTargetFileName) & "," & SqlString(vmTargetDirectory) & "," & SqlString(vmTargetProjectName) & "," & BoolToSql(False))
            ' The new Id is read back by the same exact-name match, so it depends on the name
            ' being stored unchanged.
            Return FindProject(fileName)

        Catch ex As Exception
            MsgBox(ex.ToString())
            ' After the message is shown, Nothing becomes 0, which callers treat as not found.
            Return Nothing
        End Try
    End Function

    Function InsertProjectGroup(name As String) As Integer
        ' The Id is read back by name, so if two groups share a name, the first row the query
        ' returns decides it.
        ExecSql("INSERT INTO projectgroup (name) SELECT " & SqlString(name))
        Return GetProjectGroupNamed(name)
    End Function

    Function InsertProjectGroupProject(projectGroupId As Integer, projectFileName As String) As Integer
        Dim projectId As Integer = InsertOrFindProject(projectFileName)
        ' 0 means the project could be neither found nor inserted, so no link row is written.
        If projectId = 0 Then Return 0
        Return InsertProjectGroupProject(projectGroupId, projectId)
    End Function

    Function InsertProjectGroupProject(projectGroupName As String, projectId As Integer) As Integer
        Return Nothing
    End Function

    Function InsertProjectGroupProject(projectGroupId As Integer, projectId As Integer) As Integer
        ' There is no check for an existing link, and the value returned is the project Id, not an
        ' Id of the link row.
        ExecSql("INSERT INTO projectgroupproject (projectgroupid, projectid) SELECT " & projectGroupId & "," & projectId)
        Return projectId
    End Function

    Sub InsertProjectProblem(projectId As Integer, problemTypeId As ProblemTypes, Optional longDescription As String = "")
        ' A non-empty description passed in wins; an empty one falls back to the default for the
        ' problem type.
        Dim s1 As String = GetLongDescription(longDescription, problemTypeId)
        InsertProblem(projectId, problemTypeId, s1)
    End Sub

    Function GetLongDescription(descPassed As String, problemTypeId As ProblemTypes) As String
        Try
            ' Nothing gives "" instead of the default, unlike an empty string.
            If descPassed Is Nothing Then Return ""
            If descPassed.Length > 0 Then Return descPassed
            Return GetDefaultLongDescription(problemTypeId)
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Function GetDefaultLongDescription(problemTypeId As ProblemTypes) As String
        ' An unknown problem type still gets cached, with the "" that ExecSqlReturnFirstString
        ' returns for no rows.
        If Not m_LongDescriptions.ContainsKey(problemTypeId) Then
            Dim s As String = ExecSqlReturnFirstString("select LongDescription from ProblemType where Id = " & problemTypeId)
            m_LongDescriptions.Add(problemTypeId, s)
        End If
        Return m_LongDescriptions(problemTypeId)
    End Function


    ''' <summary>
    ''' Sent as a plain statement through ExecSql, so it must be paired with Commit or Rollback.
    ''' </summary>
    Sub BeginTran()
        ExecSql("BEGIN TRANSACTION")
    End Sub

    Sub Commit()
        ExecSql("COMMIT")
    End Sub

    Sub Rollback()
        ExecSql("ROLLBACK")
    End Sub

    Function GetInteger(row As DataRow, columnIndex As Integer) As Integer
        Try
            If row Is Nothing Then Return 0
            ' A missing row or a NULL column gives 0.
            If row.IsNull(columnIndex) Then Return 0
            Return row(columnIndex)
        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Function GetDouble(row As DataRow, columnIndex As Integer) As Double
        Try
            If row Is Nothing Then Return 0
            If row.IsNull(columnIndex) Then Return 0
            ' The value is read as text so it can be retried with the other decimal separator if
            ' the first conversion fails.
            Dim s As String = row(columnIndex)

            Try
                ' it seems that sometimes it stores it in locale format with a comma?
                Return CDbl(s)
            Catch
                ' if so, replace . with ,
                s = Replace(s, ".", ",")
                Return CDbl(s)
            End Try

        Catch ex As Exception
            HandleException(ex)
            Return 0
        End Try
    End Function

    Function BoolToSql(b As Boolean) As String
        ' SQL Server gets 1 or 0 (returned as the strings "1" and "0"); any other database gets
        ' "True" or "False" from Boolean.ToString.
        If ApplicationSettings.IsSqlServer Then
            If b Then
                Return 1
            Else
                Return 0
            End If
        Else
            Return b.ToString
        End If
    End Function

End Module
