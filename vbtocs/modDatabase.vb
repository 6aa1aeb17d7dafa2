' Builds the SQL behind the conversion reports and the project-group screens. It turns integer ids
' and caller-supplied sort or column names into query text and passes it to shared helpers that
' return a DataTable, a DataRowCollection, a single string or nothing. Single-project reports
' filter by project id and, when a file id is nonzero, by file. Group reports join through
' projectgroupproject to reach every member project. The Get*Data functions read a per-project XML
' file first and query the tables only when that gives no rows, while the last functions switch
' stores by setting a settings flag, closing and reopening.
Imports System.Xml
Public Module ModDatabase

    ' The fields in these tables is used to create a database report
    Private Const NOTES_REPORT_SQL As String = "select cns.Description as Severity, f.NameWithoutDirectory as FileNameWithoutDirectory, cnt.ShortDescription as NoteType, cnt.LongDescription as Description, cn.VBLineNbr, cn.VBLineText, cn.LineNbr, cn.AfterLineText from ((conversionnote cn inner join conversionnotetype cnt on cn.conversionnotetypeid=cnt.id) inner join conversionnoteseverity cns on cnt.conversionnoteseverityid = cns.id) left join [file] f on cn.fileid = f.id"
    ''' <summary>
    ''' Ends inside its WHERE clause with no trailing space or ORDER BY, so callers append text that
    ''' starts with " and" and then their own ordering. The passnbr = finalpassnbr test keeps only
    ''' errors from the project's final compile pass.
    ''' </summary>
    Private Const COMPILER_ERROR_REPORT_SQL As String = "SELECT c.filename AS [File], ct.errorcode AS [Error Nbr],  c.ErrorText AS [Error Message], c.VBLineNbr, c.VBLineText, c.LineNbr AS [C# Line Nbr], c.BeforeLineText AS [C# Line Text] " & "FROM [File] AS f, CompilerError AS c, CompilerErrorType AS ct, CompilerErrorSeverity AS cs, project AS p " & "WHERE f.Id=c.FileId And ct.Id=c.compilererrortypeid And cs.Id=ct.compilererrorseverityid And p.id=c.projectid And c.passnbr=p.finalpassnbr"
    ''' <summary>
    ''' Three branches are joined by UNION ALL, each with ten columns in the same order, so notes,
    ''' compiler errors and vproblems rows line up under the first branch's names (Category,
    ''' Severity, File, Type, ...). Every "xxxx" is a placeholder that callers replace with a
    ''' project id. SeverityId gives one sortable column: notes use their severity id, compiler
    ''' errors are fixed at 2 and problems use ProblemSeverityId. Problems have no C# line, so they
    ''' fill those two columns with ''.
    ''' </summary>
    Private Const COMBINED_REPORT_SQL As String = "select 'Conversion Note' as Category, cns.Description as Severity, " & "f.NameWithoutDirectory as [File], cnt.ShortDescription as Type, cnt.LongDescription as Description, " & "cn.VBLineNbr, cn.VBLineText, " & "cn.LineNbr as CSharpLineNbr, cn.AfterLineText as [C# Line Text], cns.Id as SeverityId from " & "((conversionnote cn inner join conversionnotetype cnt on cn.conversionnotetypeid=cnt.id) inner join conversionnoteseverity cns on cnt.conversionnoteseverityid = cns.id) left join [file] f on cn.fileid = f.id where cn.projectid = xxxx " & "union all " & "SELECT 'Compiler Error', 'High' as Severity, c.filename, ct.errorcode,  c.ErrorText, c.VBLineNbr, c.VBLineText, c.LineNbr, c.BeforeLineText, 2 " & "FROM [File] AS f, CompilerError AS c, CompilerErrorType AS ct, CompilerErrorSeverity AS cs, project AS p " & "WHERE f.Id=c.FileId And ct.Id=c.compilererrortypeid And cs.Id=ct.compilererrorseverityid And p.id=c.projectid And c.passnbr=p.finalpassnbr and c.projectid = xxxx " & "union all " & "select 'Potential Problem', Severity, [File], Problem, Description, Line, [Line Text], '', '', ProblemSeverityId  from vproblems where projectid=xxxx"

    ''' <summary>
    ''' Returns every vprojects column for the projects linked to the group. An empty sortField adds
    ''' no ORDER BY; otherwise the text is appended as given, so "Name" gives "... order by Name".
    ''' </summary>
    Public Function GetProjectsInGroup(ByVal projectGroupId As Integer, Optional ByVal sortField As String = "") As DataTable
        Return ExecSqlReturnDataTable("SELECT p.* FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp WHERE pg.id = " _
                                      & projectGroupId & " And pg.id = pgp.projectgroupid And pgp.projectid = p.id" _
                                      & IIf(sortField <> "", " order by " & sortField, ""))
    End Function

    ''' <summary>
    ''' sortField is appended after "pb.", so it must name a vproblems column, and it is required
    ''' because an empty value would leave "order by pb." with nothing after it.
    ''' </summary>
    Public Function GetGroupProblems(ByVal projectGroupId As Integer, ByVal sortField As String) As DataTable
        Return ExecSqlReturnDataTable("SELECT pb.* FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, vproblems as pb " _
                                      & "WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id " _
                                      & "and pb.projectid = p.id order by pb." & sortField)
    End Function

    ''' <summary>
    ''' Unlike the single-project note queries, the file table is matched with n.FileId = f.Id in
    ''' the WHERE clause, so notes without a matching file row are left out of the group result.
    ''' sortField is used bare, so it can be a selected alias such as Severity or
    ''' ProjectNameWithoutDirectory.
    ''' </summary>
    Public Function GetGroupNotes(ByVal projectGroupId As Integer, ByVal sortField As String) As DataTable
        Return ExecSqlReturnDataTable("SELECT p.NameWithoutDirectory as ProjectNameWithoutDirectory, cns.Description as Severity, f.NameWithoutDirectory as FileNameWithoutDirectory, cnt.ShortDescription as NoteType, cnt.LongDescription as Description, n.VBLineNbr, " _
                                      & "n.VBLineText, " _
                                      & "n.LineNbr as CSharpLineNbr, " _
                                      & "n.AfterLineText as CSharpLineText " _
                                      & "FROM projectgroup AS pg, project AS p, projectgroupproject AS pgp, conversionnote as n, conversionNoteType cnt, conversionNoteSeverity cns, [File] f " _
                                      & "WHERE pg.id = pgp.projectgroupid And pgp.projectid = p.id And n.projectid = p.id and n.ConversionNoteTypeId = cnt.id and cnt.ConversionNoteSeverityId = cns.Id and n.FileId = f.Id " _
                                      & "and pg.id = " & projectGroupId & " order by " & sortField)
    End Function

    ''' <summary>
    ''' Returns the columns of both vcompilererrors and vprojects for each error in the group's
    ''' projects, so sortField must name a column that is unambiguous across the two views.
    ''' </summary>
    Public Function GetGroupErrors(ByVal projectGroupId As Integer, ByVal sortField As String) As DataTable
        Return ExecSqlReturnDataTable("SELECT e.*, p.* " _
                                      & "FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp,  vcompilererrors as e " _
                                      & "WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id and e.projectid = p.id " _
                                      & "order by " & sortField)
    End Function

    ''' <summary>
    ''' Group form of COMBINED_REPORT_SQL with the project name added as a first column. Here each
    ''' "xxxx" receives the group id instead of a project id, so each branch keeps only rows whose
    ''' project belongs to that group.
    ''' </summary>
    Public Function GetGroupAllIssues(ByVal projectGroupId As Integer, ByVal sortField As String) As DataTable
        ' The ORDER BY is added after Replace and applies to the whole union, using the first
        ' branch's column names; for group 4 and sortField "Severity" the text ends
        ' "pgp.projectgroupid = 4 order by Severity".
        Return ExecSqlReturnDataTable(Replace("select p.NameWithoutDirectory as ProjectNameWithoutDirectory, 'Conversion Note' as Category, cns.Description as Severity, " _
                                      & "f.NameWithoutDirectory as [File], cnt.ShortDescription as Type, cnt.LongDescription as Description, " _
                                      & "cn.VBLineNbr, cn.VBLineText, " _
                                      & "cn.LineNbr as CSharpLineNbr, cn.AfterLineText as [C# Line Text], cns.Id as SeverityId from " _
                                      & "(((((conversionnote cn inner join conversionnotetype cnt on cn.conversionnotetypeid=cnt.id) inner join conversionnoteseverity cns on cnt.conversionnoteseverityid = cns.id) left join [file] f on cn.fileid = f.id) inner join projectgroupproject pgp on pgp.projectid = cn.projectid) inner join project p on p.id = cn.projectid) where(pgp.projectgroupid = xxxx) " _
                                      & "union all " _
                                      & "SELECT p.NameWithoutDirectory, 'Compiler Error', 'High' as Severity, c.filename, ct.errorcode,  c.ErrorText, c.VBLineNbr, c.VBLineText, c.LineNbr, c.BeforeLineText, 2 " _
                                      & "FROM [File] AS f, CompilerError AS c, CompilerErrorType AS ct, CompilerErrorSeverity AS cs, project AS p, projectgroupproject pgp " _
                                      & "WHERE f.Id = c.FileId And ct.Id = c.compilererrortypeid And cs.Id = ct.compilererrorseverityid And p.id = c.projectid And c.passnbr = p.finalpassnbr and pgp.projectid = p.id and pgp.projectgroupid = xxxx " _
                                      & "union all " _
                                      & "select  p.NameWithoutDirectory, 'Potential Problem', Severity, [File], Problem, Description, Line, [Line Text], '', '', ProblemSeverityId" _
                                      & " from vproblems v, projectgroupproject pgp, project p where v.projectid = pgp.projectid and v.projectid = p.id and pgp.projectgroupid = xxxx", _
                                      "xxxx", projectGroupId) + " order by " + sortField)
    End Function

    ''' <summary>
    ''' Returns one row per file in the project, where three correlated subqueries count that file's
    ''' problems, conversion notes and compiler errors. The error count includes only the final
    ''' pass, and a file with no entries shows 0 in each count.
    ''' </summary>
    Public Function GetFilesInProject(ByVal projectId As Integer) As DataTable
        Return ExecSqlReturnDataTable("SELECT f.NameWithoutDirectory AS FileName, f.VBLinesOfCode, f.CSLinesOfCode, " _
                                      & "(select count(*) from problem where projectid=p.id and fileid=f.id) AS Problems, " _
                                      & "(select count(*) from conversionnote n where n.projectid=p.id and n.fileid=f.id) AS Notes, " _
                                      & "(select count(*) from compilererror where projectid=p.id and fileid=f.id and passnbr=p.finalpassnbr) AS Errors " _
                                      & "FROM [File] AS f, projectfile AS pf, project AS p " _
                                      & "WHERE pf.ProjectId=p.id And pf.FileId=f.id And p.id=" & projectId)
    End Function

    ''' <summary>
    ''' A fileId of 0 means the whole project; any other value narrows the result to one file. For
    ''' projectId 7 and fileId 3 the filter becomes "projectid = 7 and fileid = 3", and with fileId
    ''' 0 it stays "projectid = 7". Ordering by ProblemSeverityId groups rows by severity.
    ''' </summary>
    Public Function GetProblemsBySeverity(ByVal projectId As Integer, ByVal fileId As Integer) As DataTable
        Dim where As String = "projectid = " & projectId
        If fileId <> 0 Then where &= " and fileid = " & fileId
        Return ExecSqlReturnDataTable("select * from vproblems where " & where & " order by ProblemSeverityId")
    End Function

    ''' <summary>
    ''' Uses the same filter rule as GetProblemsBySeverity but orders by the problem column, so rows
    ''' of one kind sit together.
    ''' </summary>
    Public Function GetProblemsByType(ByVal projectId As Integer, ByVal fileId As Integer) As DataTable
        Dim where As String = "projectid = " & projectId
        If fileId <> 0 Then where &= " and fileid = " & fileId
        Return ExecSqlReturnDataTable("select * from vproblems where " & where & " order by problem")
    End Function

    ''' <summary>
    ''' The left join on [file] keeps notes that have no file row, leaving their file name null.
    ''' Ordering by cns.Id sorts by severity id rather than alphabetically by the severity text.
    ''' </summary>
    Public Function GetNotesBySeverity(ByVal projectId As Integer, ByVal fileId As Integer) As DataTable
        Dim where As String = "cn.projectid = " & projectId
        If fileId <> 0 Then where &= " and cn.fileid = " & fileId
        Return ExecSqlReturnDataTable("select cns.Description as Severity, f.NameWithoutDirectory as FileNameWithoutDirectory, cnt.ShortDescription as NoteType, cnt.LongDescription as Description, cn.VBLineNbr, cn.VBLineText, cn.LineNbr, cn.AfterLineText from ((conversionnote cn inner join conversionnotetype cnt on cn.conversionnotetypeid=cnt.id) inner join conversionnoteseverity cns on cnt.conversionnoteseverityid = cns.id) left join [file] f on cn.fileid = f.id where " & where & " order by cns.Id")
    End Function

    ''' <summary>
    ''' Returns the same rows and filter as GetNotesBySeverity, sorted alphabetically by the note
    ''' type's short description.
    ''' </summary>
    Public Function GetNotesByType(ByVal projectId As Integer, ByVal fileId As Integer) As DataTable
        Dim where As String = "cn.projectid = " & projectId
        If fileId <> 0 Then where &= " and cn.fileid = " & fileId
        Return ExecSqlReturnDataTable("select cns.Description as Severity, f.NameWithoutDirectory as FileNameWithoutDirectory, cnt.ShortDescription as NoteType, cnt.LongDescription as Description, cn.VBLineNbr, cn.VBLineText, cn.LineNbr, cn.AfterLineText from ((conversionnote cn inner join conversionnotetype cnt on cn.conversionnotetypeid=cnt.id) inner join conversionnoteseverity cns on cnt.conversionnoteseverityid = cns.id) left join [file] f on cn.fileid = f.id where " & where & " order by cnt.ShortDescription")
    End Function

    ''' <summary>
    ''' Has no file filter; it orders by file name and then VB line, so each file's notes read from
    ''' top to bottom.
    ''' </summary>
    Public Function GetNotesByFile(ByVal projectId As Integer) As DataTable
        Dim where As String = "cn.projectid = " & projectId
        Return ExecSqlReturnDataTable("select cns.Description as Severity, f.NameWithoutDirectory as FileNameWithoutDirectory, cnt.ShortDescription as NoteType, cnt.LongDescription as Description, cn.VBLineNbr, cn.VBLineText, cn.LineNbr, cn.AfterLineText from ((conversionnote cn inner join conversionnotetype cnt on cn.conversionnotetypeid=cnt.id) inner join conversionnoteseverity cns on cnt.conversionnoteseverityid = cns.id) left join [file] f on cn.fileid = f.id where " & where & " order by f.NameWithoutDirectory, cn.VBLineNbr")
    End Function

    ''' <summary>
    ''' Covers the whole project, sorted by the File column of vproblems and then by Line.
    ''' </summary>
    Public Function GetProblemsByFile(ByVal projectId As Integer) As DataTable
        Return ExecSqlReturnDataTable("select * from vproblems where projectid=" & projectId & " order by [file], [line]")
    End Function

    ''' <summary>
    ''' The where text starts with " and" because COMPILER_ERROR_REPORT_SQL already ends inside its
    ''' WHERE clause; fileId 0 means every file. Sorting by error code, then file, then C# line
    ''' keeps each code's occurrences together.
    ''' </summary>
    Public Function GetCompilerErrorsByErrorCode(ByVal projectId As Integer, ByVal fileId As Integer) As DataTable
        Dim where As String = " and c.projectid = " & projectId
        If fileId <> 0 Then where &= " and c.fileid = " & fileId
        Return ExecSqlReturnDataTable(COMPILER_ERROR_REPORT_SQL & where & " order by ct.errorcode, c.filename, c.LineNbr")
    End Function

    ''' <summary>
    ''' Uses the same base query for the whole project, sorted by file and C# line number.
    ''' </summary>
    Public Function GetCompilerErrorsByFile(ByVal projectId As Integer) As DataTable
        Dim where As String = " and c.projectid = " & projectId
        Return ExecSqlReturnDataTable(COMPILER_ERROR_REPORT_SQL & where & " order by c.filename, c.LineNbr")
    End Function

    ''' <summary>
    ''' Replace puts the id into all three placeholders; project 12 gives "cn.projectid = 12",
    ''' "c.projectid = 12" and "projectid=12". Sorting by SeverityId places compiler errors, fixed
    ''' at 2, among the note and problem rows whose severity id is 2.
    ''' </summary>
    Public Function GetCombinedReportBySeverity(ByVal projectId As Integer) As DataTable
        Return ExecSqlReturnDataTable(Replace(COMBINED_REPORT_SQL, "xxxx", projectId) + " order by SeverityId, [File], VBLineNbr")
    End Function

    ''' <summary>
    ''' Returns the same union sorted by file and VB line, so the notes, errors and problems of one
    ''' file are interleaved in line order.
    ''' </summary>
    Public Function GetCombinedReportByFile(ByVal projectId As Integer) As DataTable
        Return ExecSqlReturnDataTable(Replace(COMBINED_REPORT_SQL, "xxxx", projectId) + " order by [File], VBLineNbr")
    End Function

    ''' <summary>
    ''' The left join keeps groups that have no projects, and COUNT(pgp.id) counts only matched
    ''' rows, so such a group shows cnt 0. Rows are grouped by name, so two groups with the same
    ''' name come back as one row with their counts added.
    ''' </summary>
    Public Function GetProjectGroups() As DataRowCollection
        Return ExecSqlReturnDataRows("select pg.Name, COUNT(pgp.id) as cnt from ProjectGroup pg left join ProjectGroupProject pgp on pg.Id = pgp.ProjectGroupId group by pg.Name order by pg.name")
    End Function

    Public Function GetTargetProjectName(ByVal projectId As Integer) As String
        Return ExecSqlReturnFirstString("SELECT TargetProjectName from Project WHERE Id = " & projectId)
    End Function

    Public Function GetTargetDirectory(ByVal projectId As Integer) As String
        Return ExecSqlReturnFirstString("SELECT TargetDirectory from Project WHERE Id = " & projectId)
    End Function

    ''' <summary>
    ''' A projectId of 0 returns every project in the group. A nonzero id adds "and p.id=...", so at
    ''' most that one project comes back, and only if it belongs to the group. Projects whose status
    ''' id has no projectstatus row are excluded by the join.
    ''' </summary>
    Public Function LoadProjectsInProjectGroup(ByVal projectGroupId As Integer, Optional ByVal projectId As Integer = 0) As DataRowCollection
        Dim sql As String = "SELECT p.Id AS Id, ps.Description AS ProjectStatus, p.NameWithoutDirectory AS ProjectNameWithoutDirectory, " _
                    & "p.VBLinesOfCode AS VBLinesOfCode, p.CSLinesOfCode AS CSLinesOfCode, p.Problems AS Problems, p.Notes AS Notes, p.CSLinesInError AS LinesInError, p.PctAccurate AS PctAccurate, " _
                    & "p.Name AS Name, p.VSVersion as VSVersion, p.ElapsedTime, p.Comment " _
                    & "FROM projectgroup AS pg, project AS p, projectgroupproject AS pgp, projectstatus AS ps " _
                    & "WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id And p.projectstatusid=ps.id"
        If projectId <> 0 Then sql &= " and p.id=" & projectId
        Return ExecSqlReturnDataRows(sql)
    End Function

    ''' <summary>
    ''' columnName goes after SELECT DISTINCT unchanged, so it can use the p or ps aliases;
    ''' "ps.Description" lists the distinct statuses found in the group. No ORDER BY is added, so
    ''' values come in the order the store returns them.
    ''' </summary>
    Public Function ProjectColumnValues(ByVal projectGroupId As Integer, ByVal columnName As String) As List(Of String)
        Dim sql As String = "SELECT DISTINCT " & columnName _
                            & " FROM projectgroup AS pg, project AS p, projectgroupproject AS pgp, projectstatus AS ps" _
                            & " WHERE pg.id=" & projectGroupId & " And pg.id=pgp.projectgroupid And pgp.projectid=p.id" _
                            & " And p.projectstatusid=ps.id"
        Dim colValues As New List(Of String)
        For Each row As DataRow In ExecSqlReturnDataRows(sql)
            ' Only the first column of each row is read, and a database null becomes "" so the
            ' list holds no nulls.
            colValues.Add(If(IsDBNull(row.Item(0)), "", CStr(row.Item(0))))
        Next
        Return colValues
    End Function

    ''' <summary>
    ''' Copies memberships only; the new group's projectgroup row is not created here.
    ''' </summary>
    Public Sub SaveProjectGroupAs(ByVal origProjectGroupId As Integer, ByVal newProjectGroupId As Integer)
        ' Add all projects in the original project group to the new project group
        ExecSql("INSERT INTO projectgroupproject (projectgroupid, projectid) SELECT " _
                          & newProjectGroupId & ", projectid FROM projectgroupproject WHERE projectgroupid = " _
                          & origProjectGroupId)
    End Sub

    Public Sub UpdateProjectGroupName(ByVal projectGroupId As Integer, ByVal newName As String)
        ' The name is passed through SqlString, while the id is an integer concatenated directly.
        ExecSql("UPDATE projectgroup SET name = " & SqlString(newName) & " WHERE id = " & projectGroupId)
    End Sub

    Public Function GetProjectData(ByVal projectId As Integer) As DataRowCollection
        Try
            ' XmlFileName picks the per-project XML file by a kind name; the sibling functions
            ' pass "files", "notes", "problems" and "errors".
            Dim projectDetails As DataRowCollection = XmlToDataRows(XmlFileName(projectId, "project"))
            ' check that project.xml exists. If it doesn't, return result from Project table
            If projectDetails.Count = 0 Then projectDetails = ExecSqlReturnDataRows("SELECT NameWithoutDirectory, Name, ProjectStatusId, TargetDirectory, TargetProjectName, TargetFileName, VSVersion from project where Id=" & projectId)
            Return projectDetails
        Catch ex As Exception
            ' Any exception from the XML read or the query lands here, so this function can return
            ' Nothing rather than an empty collection and callers need to test for it.
            Return Nothing
        End Try
    End Function

    Public Function GetFileData(ByVal projectId As Integer) As DataRowCollection
        Dim rows As DataRowCollection = XmlToDataRows(XmlFileName(projectId, "files"))
        ' check that file.xml exists. If it doesn't, return result from File table
        If rows.Count = 0 Then
            ' The table fallback lists only files linked to the project through projectfile whose
            ' action is 'Convert', ordered by full name.
            rows = ExecSqlReturnDataRows("select Id, Name, NameWithoutDirectory, VBLinesOfCode, CSLinesOfCode, CSLinesInError, PctAccurate, Notes, Problems, Errors from [file] where id in (select fileid from projectfile where projectid = " _
                                                  & projectId & ") and action='Convert' order by Name")
        End If
        Return rows
    End Function

    Public Function GetNotesData(ByVal projectId As Integer) As DataRowCollection
        Dim rows As DataRowCollection = XmlToDataRows(XmlFileName(projectId, "notes"))
        ' check that notes.xml exists. If it doesn't, return result from  ConversionNote table
        If rows.Count = 0 Then
            ' Fallback rows are sorted by severity id, then file, then C# line, and carry the note
            ' Id and Worked flag, the id and column that UpdateWorked sets on a named table.
            rows = ExecSqlReturnDataRows("SELECT n.Id, ns.Description as Severity, nt.ShortDescription, f.NameWithoutDirectory AS [File], n.LineNbr AS [C# Line Nbr], n.AfterLineText AS [C# Line After], n.VBLineNbr AS [VB Line Nbr], n.vblinetext AS [VB Line Text], nt.LongDescription, f.Name, f.Id as FileId, n.Worked " _
                                         & "FROM [File] AS f, ConversionNote AS n, ConversionNoteType AS nt, ConversionNoteSeverity AS ns " _
                                         & " WHERE n.ProjectId = " & projectId _
                                         & " And f.Id = n.FileId" _
                                         & " And nt.Id = n.conversionnotetypeid" _
                                         & " And ns.Id = nt.conversionnoteseverityid" _
                                         & " ORDER BY ns.id, f.namewithoutdirectory, n.LineNbr")
        End If
        Return rows
    End Function

    Public Function GetProblemData(ByVal projectId As Integer) As DataRowCollection
        Dim rows As DataRowCollection = XmlToDataRows(XmlFileName(projectId, "problems"))
        ' check that problems.xml exists and can be read. If not, return result from Problem table
        If rows Is Nothing OrElse rows.Count = 0 Then
            ' Besides zero rows, a Nothing result from the XML read also triggers this fallback.
            ' The rows include the severity's ImageIndex and are sorted by severity id, file and
            ' line number.
            rows = ExecSqlReturnDataRows("SELECT Problem.Id, ProblemSeverity.ImageIndex, ProblemSeverity.Description AS Severity, ProblemType.ShortDescription " _
                                         & "AS Description, [File].NameWithoutDirectory AS [File], Problem.LineNumber AS Line, " _
                                         & "Problem.Line AS [LineText], Problem.LongDescription AS [CompleteDescription], [File].Name, [File].Id as FileId, Problem.Worked as Worked " _
                                         & "FROM [File], Problem, ProblemSeverity, ProblemType WHERE Problem.ProjectId = " & projectId _
                                         & " And [File].Id = Problem.FileId And ProblemType.Id = Problem.ProblemTypeId And ProblemSeverity.Id = ProblemType.ProblemSeverityId " _
                                         & "ORDER BY ProblemSeverity.Id, [File].NameWithoutDirectory, " _
                                         & "Problem.LineNumber")
        End If
        Return rows
    End Function

    Public Function GetErrorsData(ByVal projectId As Integer) As DataRowCollection
        Dim rows As DataRowCollection = XmlToDataRows(XmlFileName(projectId, "errors"))
        ' check that errors.xml exists. If it doesn't, return result from CompilerError table
        If rows.Count = 0 Then
            ' Joins project only to keep errors from the final pass, sorted by severity, error
            ' code, file and C# line.
            rows = ExecSqlReturnDataRows("SELECT c.Id, cs.Description AS Severity, ct.errorcode AS [Error Nbr], c.filename AS [File], c.ErrorText AS [Error Message], " _
                                        & "c.LineNbr AS [C# Line Nbr], c.BeforeLineText AS [C# Line Text], " _
                                        & "c.VBLineNbr AS [VB Line Nbr], c.vblinetext AS [VB Line Text], f.Name, f.Id as FileId, c.Worked " _
                                        & "FROM [File] AS f, CompilerError AS c, CompilerErrorType AS ct, CompilerErrorSeverity AS cs, project AS p " _
                                        & "WHERE c.ProjectId = " & projectId _
                                        & " And f.Id = c.FileId" _
                                        & " And ct.Id = c.compilererrortypeid And cs.Id = ct.compilererrorseverityid" _
                                        & " And p.id = c.projectid" _
                                        & " And c.passnbr = p.finalpassnbr" _
                                        & " ORDER BY cs.id, ct.errorcode, f.namewithoutdirectory, c.LineNbr")
        End If
        Return rows
    End Function

    ''' <summary>
    ''' A value of -1 means no limit. Any other value, including 0, is emitted as "LIMIT n".
    ''' </summary>
    Public Function GetMostRecentlyConvertedProjects(Optional ByVal maxProjects As Integer = -1) As DataRowCollection
        ' Sorting newest first before the limit means " LIMIT 5" keeps the five most recently
        ' converted projects.
        Return ExecSqlReturnDataRows("select " _
            & " Id, NameWithoutDirectory, LastConvertedDate, VSVersion, VBLinesOfCode," _
            & "CSLinesOfCode, Notes, Problems, Errors, Name" _
            & " from Project order by LastConvertedDate desc" _
            & IIf(maxProjects = -1, "", " LIMIT " & maxProjects))
    End Function

    ''' <summary>
    ''' tableName is used as given, so it can be any table with id and worked columns, such as
    ''' Problem, ConversionNote or CompilerError, whose Worked values the Get*Data queries read. For
    ''' "Problem", id 42 and True the statement is "UPDATE Problem set worked = " plus
    ''' BoolToSql(True) plus " WHERE id = 42". The id is matched in whichever table is named.
    ''' </summary>
    Public Sub UpdateWorked(ByVal tableName As String, ByVal problemId As Integer, ByVal worked As Boolean)
        ExecSql("UPDATE " & tableName & " set worked = " & BoolToSql(worked) & " WHERE id = " & problemId)
    End Sub

    ''' <summary>
    ''' The flag is set before the database is closed and reopened. Settings are saved only after
    ''' the open succeeds. On failure the flag goes back to False, the local database is opened
    ''' again and nothing is saved.
    ''' </summary>
    Public Function SwitchToSqlServer() As Boolean
        ApplicationSettings.IsSqlServer = True

        CloseDatabase()
        If OpenDatabase() Then
            ApplicationSettings.SaveSettings()
            If HasCommandLineArguments Then
            End If
            Return True
        Else
            ApplicationSettings.IsSqlServer = False
            ' The result of this reopen is not checked; False is returned whether or not the local
            ' database came back.
            OpenDatabase()
            Return False
        End If
    End Function

    ''' <summary>
    ''' The LIKE wildcard of the store: SQL Server and SQLite both use "%". Build patterns with this
    ''' function instead of a literal wildcard.
    ''' </summary>
    Public Function LikeCharacter() As String
        If ApplicationSettings.IsSqlServer Then
            Return "%"
        Else
            Return "%"
        End If
    End Function

    ''' <summary>
    ''' This mirrors SwitchToSqlServer: settings are saved only on success, and the flag is restored
    ''' and the SQL Server database opened again on failure. The message box appears only on
    ''' success.
    ''' </summary>
    Public Function SwitchToAccess() As Boolean
        ApplicationSettings.IsSqlServer = False

        CloseDatabase()
        If OpenDatabase() Then
            ApplicationSettings.SaveSettings()
            MsgBox("Now Using Access", vbInformation, "LorneRex Message")
            Return True
        Else
            ApplicationSettings.IsSqlServer = True
            ' As in SwitchToSqlServer, the reopen result is ignored and False is returned either
            ' way.
            OpenDatabase()
            Return False
        End If
    End Function

End Module
