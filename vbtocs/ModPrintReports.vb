' Builds and shows FastReport reports about converted projects and the problems, conversion notes
' and compiler errors found in them. Each public routine collects a title, subtitle and other
' named values into a Hashtable, gets or builds a DataTable, and passes both to PrintReport.
' PrintReport loads the matching .frx template, registers the table as "printTable", turns every
' Hashtable entry into a report parameter and shows the report. Group reports pick a sort fragment
' from a report-type enum, and single-item reports read one row by id and send only parameters.
' Error and combined tables pass through FixProjectErrorsDataTable first, and most routines hand
' any exception to HandleException.
Imports FastReport

Public Module ModPrintReports

#Region "Print Projects"

    ''' <summary>
    ''' Lists the projects linked to one project group with their status, line counts and issue
    ''' counts, and adds the total conversion time as a parameter. The report type decides both the
    ''' wording and the ORDER BY clause.
    ''' </summary>
    Public Sub PrintProjectsInGroup(ByVal projectGroupId As Integer,
                                     ByVal reportType As ProjectReportType)
        Try
            Dim title = ""
            Dim subTitle = ""
            Dim orderBy = ""
            ' Each orderBy string is pasted verbatim after ORDER BY, so it must name a column or
            ' table alias used in the query below. Counts and elapsed time sort descending, so the
            ' largest comes first, while name and status sort ascending.
            Select Case reportType
                Case ProjectReportType.ByConversionTime
                    title = "Projects by Conversion Time"
                    subTitle = "All projects in this list are shown, ordered by conversion time (largest first)."
                    orderBy = "ElapsedTime desc"
                Case ProjectReportType.ByLinesOfCode
                    title = "Projects by Lines of Code"
                    subTitle = "All projects in this list are shown, ordered by lines of code (largest first)."
                    orderBy = "p.VBLinesOfCode desc"
                Case ProjectReportType.ByNbrErrors
                    title = "Projects by Nbr of " + TargetLanguageName + " Compiler Errors"
                    subTitle = "All projects in this list are shown, ordered by the number of C# compiler errors (largest first)."
                    orderBy = "p.Errors desc"
                Case ProjectReportType.ByNbrNotes
                    title = "Projects by Nbr of Conversion Notes"
                    subTitle = "All projects in this list are shown, ordered by the number of conversion notes (largest first)."
                    orderBy = "p.Notes desc"
                Case ProjectReportType.ByNbrProblems
                    title = "Projects by Nbr of Potential Problems"
                    subTitle = "All projects in this list are shown, ordered by the number of potential conversion problems (largest first)."
                    orderBy = "p.Problems desc"
                Case ProjectReportType.ByProjectName
                    title = "Projects by Project Name"
                    subTitle = "All projects in this list are shown, ordered by the project name."
                    orderBy = "p.Name"
                Case ProjectReportType.ByProjectStatus
                    title = "Projects by Project Status"
                    subTitle = "All projects in this list are shown, ordered by the project status."
                    orderBy = "ps.Description"
            End Select

            ' Joins project, status, group and group-membership tables with WHERE conditions, so a
            ' project appears only if projectgroupproject links it to this group. The group id is
            ' an Integer and is concatenated as a number. The AS aliases, such as [VB Lines] and
            ' Image_Index, become the DataTable column names the report reads.
            Dim dt = ExecSqlReturnDataTable("SELECT " +
                                            "ps.Description AS ProjectStatus, " +
                                            "ps.ImageIndex AS Image_Index, " +
                                            "p.Name AS ProjectName, " +
                                            "p.NameWithoutDirectory AS ProjectNameWithoutDirectory, " +
                                            "p.VBLinesOfCode AS [VB Lines], " +
                                            "p.CSLinesOfCode AS [C# Lines], " +
                                            "p.Problems AS Problems, " +
                                            "p.Errors AS [C# Compiler Errors], " +
                                            "p.Notes AS Notes, " +
                                            "p.CSLinesInError AS LinesInError, " +
                                            "elapsedTime " +
                                            "FROM project AS p, " +
                                            "projectstatus AS ps, " +
                                            "projectgroup AS pg, " +
                                            "projectgroupproject AS pgp " +
                                            "WHERE p.projectstatusid=ps.id and " +
                                            "pg.id = " & projectGroupId & " And " +
                                            "pg.id = pgp.projectgroupid And " +
                                            "pgp.projectid = p.id " +
                                            "ORDER BY " + orderBy)  'CodeQA: ignore SCS0001 - SQL query not affected by user input
            ' Matches the name PrintReport registers the table under.
            dt.TableName = "printTable"

            Dim dblTotalElapsedTime = 0.0
            ' Sums ElapsedTime over all rows. A value that fails CDbl, such as DBNull, is skipped
            ' by the empty Catch, so one bad row does not stop the report.
            For Each dr As DataRow In dt.Rows
                Try
                    dblTotalElapsedTime += CDbl(dr("ElapsedTime"))
                Catch
                End Try
            Next

            Dim totalElapsedString = ""
            ' The sum is read as whole seconds, and CInt rounds any fraction. For example, 3725.6
            ' becomes 3726 and prints as "01:02:06". Totals of a day or more print with a day
            ' part: 90000 seconds becomes "1.01:00:00".
            Dim elapsedTime = New TimeSpan(0, 0, CInt(dblTotalElapsedTime))
            totalElapsedString = elapsedTime.ToString()

            ' These keys become report parameter names. PrintReport adds "footer" to this same
            ' Hashtable, so a caller that already added "footer" would make Hashtable.Add throw.
            Dim htParms As New Hashtable
            htParms.Add("projectListName", GetProjectGroupName(projectGroupId))
            htParms.Add("title", title)
            htParms.Add("subTitle", subTitle)
            htParms.Add("totalElapsedString", totalElapsedString)

            PrintReport("Projects.frx", htParms, dt)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region


#Region "Print Group Potential Problems"

    ''' <summary>
    ''' Prints every potential problem in a project group, ordered by project, severity or type.
    ''' There is no Try block here, so an exception from GetProjectGroupName or GetGroupProblems
    ''' reaches the caller instead of HandleException.
    ''' </summary>
    Public Sub PrintGroupProblems(ByVal projectGroupId As Integer,
                                     ByVal reportType As GroupProblemsReportType)

        Dim title = ""
        Dim orderBy = ""
        Dim subTitle = ""

        ' These orderBy values are bare column names with no table alias, and they pass unchanged
        ' to GetGroupProblems.
        Select Case reportType
            Case GroupProblemsReportType.ByProjectName
                title = "Potential Problems by Project Name"
                subTitle = "All potential conversion problems in this project list are shown, ordered by project name."
                orderBy = "ProjectNameWithoutDirectory"
            Case GroupProblemsReportType.BySeverity
                title = "Potential Problems by Severity"
                subTitle = "All potential conversion problems in this project list are shown. The highest severity problems are listed first."
                orderBy = "Severity"
            Case GroupProblemsReportType.ByType
                title = "Potential Problems by Type"
                subTitle = "All potential conversion problems in this project list are shown, ordered by problem type."
                orderBy = "Problem"
        End Select

        Dim htParms As New Hashtable
        htParms.Add("projectListName", GetProjectGroupName(projectGroupId))
        htParms.Add("title", title)
        htParms.Add("subTitle", subTitle)

        Dim dt = GetGroupProblems(projectGroupId, orderBy)
        dt.TableName = "printTable"

        PrintReport("GroupProblems.frx", htParms, dt)
    End Sub

#End Region


#Region "Print Conversion Notes"

    ''' <summary>
    ''' Prints every conversion note in a project group. Like PrintGroupProblems it has no Try
    ''' block, so failures before PrintReport reach the caller.
    ''' </summary>
    Public Sub PrintGroupNotes(ByVal projectGroupId As Integer,
                                     ByVal reportType As GroupNotesReportType)

        Dim title = ""
        Dim orderBy = ""
        Dim subTitle = ""

        ' Unlike the problems report, these sort keys carry table aliases (p, cns, cnt), so they
        ' only fit a query that uses those same aliases.
        Select Case reportType
            Case GroupNotesReportType.ByProjectName
                title = "Conversion Notes by Project Name"
                subTitle = "All conversion notes in this project list are shown, ordered by project name."
                orderBy = "p.NameWithoutDirectory"
            Case GroupNotesReportType.BySeverity
                title = "Conversion Notes by Severity"
                subTitle = "All conversion notes in this project list are shown. The highest severity conversion notes are listed first."
                orderBy = " cns.Id"
            Case GroupNotesReportType.ByType
                title = "Conversion Notes by Type"
                subTitle = "All conversion notes in this project list are shown, ordered by conversion note type."
                orderBy = "cnt.ShortDescription"
        End Select

        Dim htParms As New Hashtable
        htParms.Add("projectListName", GetProjectGroupName(projectGroupId))
        htParms.Add("title", title)
        htParms.Add("subTitle", subTitle)

        Dim dt = GetGroupNotes(projectGroupId, orderBy)

        ' When GetGroupNotes returns Nothing, no report is shown and the user gets no message.
        If dt IsNot Nothing Then
            dt.TableName = "printTable"
            PrintReport("GroupNotes.frx", htParms, dt)
        End If

    End Sub

#End Region


#Region "Print Compiler Errors"

    ''' <summary>
    ''' Prints the compiler errors of every project in a group, ordered by project name or by error
    ''' number.
    ''' </summary>
    Public Sub PrintGroupErrors(projectGroupId As Integer, reportType As GroupErrorsReportType)
        Try
            Dim title = ""
            Dim orderBy = ""
            Dim subTitle = ""

            Select Case reportType
                Case GroupErrorsReportType.ByProjectName
                    title = TargetLanguageName + " Compiler Errors by Project Name"
                    orderBy = "p.ProjectNameWithoutDirectory"
                    subTitle = "All C# compiler errors in this project list are shown, ordered by project name."
                Case GroupErrorsReportType.ByErrorCode
                    title = TargetLanguageName + " Compiler Errors by Error Code"
                    subTitle = "All C# compiler errors in this project list are shown, ordered by error code."
                    orderBy = "e.[error nbr]"
            End Select

            Dim htParms As New Hashtable
            htParms.Add("projectListName", GetProjectGroupName(projectGroupId))
            htParms.Add("title", title)
            htParms.Add("subTitle", subTitle)

            ' The cleanup runs on the fetched rows before printing, so the table from
            ' GetGroupErrors must have the File, "C# Line Text" and VBLineText columns that
            ' FixProjectErrorsDataTable reads.
            Dim dt = GetGroupErrors(projectGroupId, orderBy)
            dt.TableName = "printTable"
            FixProjectErrorsDataTable(dt)
            PrintReport("GroupErrors.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region


#Region "Print All Issues"

    ''' <summary>
    ''' Prints problems, notes and compiler errors for a whole project group in one report, ordered
    ''' by project or by severity.
    ''' </summary>
    Public Sub PrintGroupAllIssues(projectGroupId As Integer,
                                    reportType As GroupAllIssuesReportType)

        Try

            Dim title = ""
            Dim orderBy = ""
            Dim subTitle = ""

            Select Case reportType
                Case GroupAllIssuesReportType.ByProjectName
                    title = "All Issues by Project Name"
                    subTitle = "All potential conversion problems, conversion notes, and C# compiler errors in this project list are shown, ordered by project name."
                    orderBy = "ProjectNameWithoutDirectory"
                Case GroupAllIssuesReportType.BySeverity
                    title = "All Issues by Severity"
                    subTitle = "All potential conversion problems, conversion notes, and C# compiler errors in this project list are shown.  The highest severity issues are listed first."
                    orderBy = "Severity"
            End Select

            Dim htParms As New Hashtable
            htParms.Add("projectListName", GetProjectGroupName(projectGroupId))
            htParms.Add("title", title)
            htParms.Add("subTitle", subTitle)

            Dim dt = GetGroupAllIssues(projectGroupId, orderBy)
            dt.TableName = "printTable"
            ' Combined rows go through the same path and whitespace cleanup as error rows, so
            ' every row needs File, "C# Line Text" and VBLineText.
            FixProjectErrorsDataTable(dt)
            PrintReport("GroupAllIssues.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region


#Region "Print Compiler Error"

    ''' <summary>
    ''' Shows one compiler error in detail. It joins the error to its type, severity, project and
    ''' file, and passes only parameters, with no table.
    ''' </summary>
    Public Sub PrintCompilerError(ByVal compilerErrorId As Integer)
        Try
            Dim htParms As New Hashtable
            Dim dr = ExecSqlReturnFirstRow("SELECT ces.Description, " +
                                   "ce.ErrorNumber, " +
                                   "p.Name as projectName, " +
                                   "f.Name, " +
                                   "ce.ErrorText, " +
                                   "ce.VBLineNbr, " +
                                   "ce.VBLineText, " +
                                   "ce.LineNbr, " +
                                   "ce.AfterLineText " +
                                   "FROM CompilerError ce, " +
                                   "[File] f, " +
                                   "CompilerErrorType cet, " +
                                   "CompilerErrorSeverity ces, " +
                                   "Project p " +
                                   "WHERE ce.CompilerErrorTypeId = cet.Id " +
                                   " and cet.CompilerErrorSeverityId = ces.Id " +
                                   " and ce.ProjectId = p.Id " +
                                   " and ce.FileId = f.Id " +
                                   " and  ce.Id = " & compilerErrorId) 'CodeQA: ignore SCS0001 - SQL query not affected by user input

            ' The dr indexes follow the SELECT column order: 0 is the severity description, 1 the
            ' error number, 2 the project name, 3 the file name, 4 the error text, 5 and 6 the VB
            ' line, and 7 and 8 the C# line. Reordering the SELECT means renumbering these.
            htParms.Add("severity", dr(0))
            htParms.Add("type", dr(1))
            htParms.Add("projectName", dr(2))
            htParms.Add("fileName", dr(3))
            htParms.Add("description", dr(4))
            htParms.Add("vbLineNbr", dr(5))
            htParms.Add("vbLine", dr(6))
            htParms.Add("csLineNbr", dr(7))
            htParms.Add("csLine", dr(8))

            htParms.Add("title", "C# Compiler Error")
            htParms.Add("subTitle", "Details about this C# compiler error are shown.")

            ' Passing Nothing makes PrintReport skip RegisterData, so this template draws only on
            ' parameters.
            PrintReport("Error.frx", htParms, Nothing)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region


#Region "Print Problem"

    ''' <summary>
    ''' Shows one potential problem in detail. It joins the problem to its file, type, severity and
    ''' project by its id.
    ''' </summary>
    Public Sub PrintProblem(ByVal problemId As Integer)
        Try

            Dim htParms As New Hashtable
            Dim dr = ExecSqlReturnFirstRow("SELECT ps.Description, " +
                                   "pt.ShortDescription, " +
                                   "pr.Name as ProjectName, " +
                                   "f.Name, " +
                                   "p.LongDescription, " +
                                   "p.LineNumber, " +
                                   "p.Line " +
                                   "FROM Problem p, " +
                                   "[File] f, " +
                                   "ProblemType pt, " +
                                   "ProblemSeverity ps, " +
                                   "Project pr  " +
                                   "WHERE p.FileId = f.Id  " +
                                   "and p.ProblemTypeId = pt.Id  " +
                                   "and pt.ProblemSeverityId = ps.Id  " +
                                   "and p.ProjectId = pr.Id  " +
                                   "and p.Id = " & problemId)  'CodeQA: ignore SCS0001 - SQL query not affected by user input

            htParms.Add("severity", dr(0))
            htParms.Add("type", dr(1))
            htParms.Add("projectName", dr(2))
            htParms.Add("fileName", dr(3))
            htParms.Add("description", dr(4))

            htParms.Add("title", "Potential Conversion Problem")
            htParms.Add("subTitle", "Details about this potential conversion problem are shown.")
            ' A stored line number of 0 is shown as an empty field rather than "0". Any other
            ' value is passed through as it is.
            If CInt(dr(5)) = 0 Then
                htParms.Add("vbLineNbr", "")
            Else
                htParms.Add("vbLineNbr", dr(5))
            End If
            htParms.Add("vbLine", dr(6))

            PrintReport("Problem.frx", htParms, Nothing)
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region


#Region "Print Conversion Note"

    ''' <summary>
    ''' Shows one conversion note in detail. The description comes from the note type's
    ''' LongDescription, so every note of the same type shows the same text.
    ''' </summary>
    Public Sub PrintConversionNote(ByVal conversionNoteId As Integer)
        Try
            Dim htParms As New Hashtable
            Dim dr = ExecSqlReturnFirstRow("SELECT cns.Description, " +
                                   "cnt.ShortDescription, " +
                                   "p.name as ProjectName, " +
                                   "f.name, " +
                                   "cnt.LongDescription, " +
                                   "cn.VBLineNbr, " +
                                   "cn.VBLineText, " +
                                   "cn.LineNbr, " +
                                   "cn.AfterLineText " +
                                   "FROM ConversionNote cn, " +
                                   "[FILE] f, " +
                                   "ConversionNoteType cnt, " +
                                   "ConversionNoteSeverity cns, " +
                                   "Project p  " +
                                   "WHERE cn.FileId = f.Id   " +
                                   "and cn.ConversionNoteTypeId = cnt.Id  " +
                                   "and cnt.ConversionNoteSeverityId = cns.Id  " +
                                   "and cn.ProjectId = p.Id  " +
                                   "and cn.Id = " & conversionNoteId) 'CodeQA: ignore SCS0001 - SQL query not affected by user input

            ' The dr indexes follow the SELECT column order, which has the same layout as the
            ' compiler-error query: severity, type, project, file, description, then the VB and C#
            ' line pairs.
            htParms.Add("title", "Conversion Note")
            htParms.Add("subTitle", "Details about this conversion note")
            htParms.Add("severity", dr(0))
            htParms.Add("type", dr(1))
            htParms.Add("projectName", dr(2))
            htParms.Add("fileName", dr(3))
            htParms.Add("description", dr(4))
            htParms.Add("vbLineNbr", dr(5))
            htParms.Add("vbLine", dr(6))
            htParms.Add("csLineNbr", dr(7))
            htParms.Add("csLine", dr(8))

            PrintReport("Note.frx", htParms, Nothing)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region


#Region "Print Files in Project"

    ''' <summary>
    ''' Lists every file of one project and marks each as converted or copied. The project name
    ''' shown is whatever projectFileName the caller passes, not a value read from the database.
    ''' </summary>
    Public Sub PrintFilesInProject(ByVal projectId As Integer,
                                   ByVal projectFileName As String)
        Try
            Dim htParms As New Hashtable
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Files in Project")
            htParms.Add("subTitle", "All files converted or copied by this project are shown.")

            Dim dt = GetFilesInProject(projectId)
            dt.TableName = "printTable"

            ' The added column has no type given, so it holds strings, and it starts empty in
            ' every row until the loop below fills it.
            dt.Columns.Add("Action")

            ' Sum up project details such as
            ' total vb & cs lines of code, total problems, notes, errors
            Dim vbLoc = 0
            Dim csLoc = 0
            Dim problems = 0
            Dim notes = 0
            Dim errors = 0
            For Each dr As DataRow In dt.Rows
                ' Each count is added only when it is not DBNull, so a file without statistics
                ' adds nothing instead of making CInt throw.
                If Not IsDBNull(dr("VBLinesOfCode")) Then
                    vbLoc += CInt(dr("VBLinesOfCode"))
                End If
                If Not IsDBNull(dr("CSLinesOfCode")) Then
                    csLoc += CInt(dr("CSLinesOfCode"))
                End If

                If Not IsDBNull(dr("Problems")) Then
                    problems += CInt(dr("Problems"))
                End If

                If Not IsDBNull(dr("Notes")) Then
                    notes += CInt(dr("Notes"))
                End If

                If Not IsDBNull(dr("Errors")) Then
                    errors += CInt(dr("Errors"))
                End If

                'determine action for that file
                If Not IsDBNull(dr("FileName")) Then
                    ' The match runs on the upper-cased name, so any case of extension counts. For
                    ' example, "Form1.vb" and "Module.CLS" are marked "Convert", while
                    ' "App.config" is marked "Copy". A row whose FileName is DBNull keeps an empty
                    ' Action.
                    If dr("FileName").ToString().ToUpper() Like "*.VB" OrElse dr("FileName").ToString().ToUpper() Like "*.CLS" Then
                        dr("Action") = "Convert"
                    Else
                        dr("Action") = "Copy"
                    End If
                End If
            Next

            ' The report is printed from the project's file rows, including the new Action column.
            PrintReport("FilesInProject.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region


#Region "Print Potential Problems"
    ''' <summary>
    ''' The three problem reports share Problems.frx and differ only in title, subtitle and the
    ''' query that orders the rows. The optional fileId defaults to 0 and passes straight to
    ''' GetProblemsBySeverity.
    ''' </summary>
    Public Sub PrintProblemsBySeverity(ByVal projectId As Integer,
                                   ByVal projectFileName As String,
                                   Optional ByVal fileId As Integer = 0)
        Try
            Dim dt = GetProblemsBySeverity(projectId, fileId)
            Dim htParms As New Hashtable
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Potential Problems by Severity")
            htParms.Add("subTitle", "All potential conversion problems for this project are shown.  The highest severity problems are listed first.")

            PrintReport("Problems.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the severity version, but the rows come from GetProblemsByType and are ordered by
    ''' problem type.
    ''' </summary>
    Public Sub PrintProblemsByType(ByVal projectId As Integer,
                                   ByVal projectFileName As String,
                                   Optional ByVal fileId As Integer = 0)
        Try
            Dim dt = GetProblemsByType(projectId, fileId)
            Dim htParms As New Hashtable
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Potential Problems by Problem Type")
            htParms.Add("subTitle", "All potential conversion problems for this project are shown, ordered by problem type.")

            PrintReport("Problems.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no fileId, since the rows already span and are ordered by file and line number.
    ''' </summary>
    Public Sub PrintProblemsByFile(ByVal projectId As Integer,
                                   ByVal projectFileName As String)
        Try
            Dim dt = GetProblemsByFile(projectId)
            Dim htParms As New Hashtable
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Potential Problems by File")
            htParms.Add("subTitle", "All potential conversion problems for this project are shown, ordered by file and line number.")

            PrintReport("Problems.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region


#Region "Print Conversion Notes"
    ''' <summary>
    ''' The three note reports share Notes.frx and change only the title, subtitle and data query.
    ''' fileId defaults to 0 and passes through unchanged.
    ''' </summary>
    Public Sub PrintNotesBySeverity(ByVal projectId As Integer,
                                   ByVal projectFileName As String,
                                   Optional ByVal fileId As Integer = 0)
        Try
            Dim dt = GetNotesBySeverity(projectId, fileId)
            Dim htParms As New Hashtable
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Conversion Notes by Severity")
            htParms.Add("subTitle", "All conversion notes for this project are shown. The highest severity conversion notes are listed first.")

            PrintReport("Notes.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as PrintNotesBySeverity, but the rows come from GetNotesByType and are ordered by note
    ''' type.
    ''' </summary>
    Public Sub PrintNotesByType(ByVal projectId As Integer,
                                   ByVal projectFileName As String,
                                   Optional ByVal fileId As Integer = 0)
        Try
            Dim dt = GetNotesByType(projectId, fileId)
            Dim htParms As New Hashtable
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Conversion Notes by Note Type")
            htParms.Add("subTitle", "All conversion notes for this project are shown, ordered by conversion note type.")

            PrintReport("Notes.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Has no fileId, since the rows from GetNotesByFile are ordered by file and line number.
    ''' </summary>
    Public Sub PrintNotesByFile(ByVal projectId As Integer,
                                   ByVal projectFileName As String)
        Try
            Dim dt = GetNotesByFile(projectId)
            Dim htParms As New Hashtable
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "Conversion Notes by File")
            htParms.Add("subTitle", "All conversion notes for this project are shown, ordered by file and line number.")

            PrintReport("Notes.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region


#Region "Print Global Errors"
    ''' <summary>
    ''' The two error reports share Errors.frx. Their tables are cleaned by
    ''' FixProjectErrorsDataTable before being named and printed.
    ''' </summary>
    Public Sub PrintCompilerErrorsByErrorCode(ByVal projectId As Integer,
                                   ByVal projectFileName As String,
                                   Optional ByVal fileId As Integer = 0)
        Try
            Dim dt = GetCompilerErrorsByErrorCode(projectId, fileId)
            Dim htParms As New Hashtable

            ' If GetCompilerErrorsByErrorCode returns Nothing, the cleanup does nothing, and the
            ' next line throws, which ends in HandleException.
            FixProjectErrorsDataTable(dt)
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", TargetLanguageName + " Compiler Errors by Error Code")
            htParms.Add("subTitle", "C# compiler errors for this project are shown, ordered by error code.")

            PrintReport("Errors.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one project's compiler errors ordered by file and line number. It takes no fileId, so
    ''' it always covers the whole project.
    ''' </summary>
    Public Sub PrintCompilerErrorsByFile(ByVal projectId As Integer,
                                           ByVal projectFileName As String)
        Try
            Dim dt = GetCompilerErrorsByFile(projectId)
            Dim htParms As New Hashtable

            FixProjectErrorsDataTable(dt)
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", TargetLanguageName + " Compiler Errors by File")
            htParms.Add("subTitle", "C# compiler errors for this project are shown, ordered by file and line number.")

            PrintReport("Errors.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cleans each row in place so the report shows short file names and tidied line text. It cuts
    ''' the File path down to the part after a "CS" folder, then runs both line-text columns through
    ''' StripWhitespace. A Nothing table is ignored.
    ''' </summary>
    Private Sub FixProjectErrorsDataTable(ByVal dt As DataTable)
        If dt IsNot Nothing Then
            For Each dr As DataRow In dt.Rows
                ' A project-level problem has no File. Every table passed here also needs the
                ' columns "C# Line Text" and VBLineText.
                Dim fileNameUp = dr("File").ToString().ToUpper()
                ' In Like, a backslash is an ordinary character. "CS\Form1.cs" matches, and Mid
                ' from position 4 gives "Form1.cs".
                If fileNameUp Like "CS\*" Then
                    dr("File") = Mid(dr("File").ToString(), 4)
                Else
                    ' Finds the first "\CS\" anywhere in the path. For "C:\Out\CS\Sub\A.cs", x is
                    ' 7, and Mid from x + 4 (that is, 11) gives "Sub\A.cs". With no match the File
                    ' value is left as it is.
                    Dim x = InStr(fileNameUp, "\CS\")
                    If x > 0 Then
                        dr("File") = Mid(CStr(dr("File")), x + 4)
                    End If
                End If

                ' ToString turns DBNull into an empty string before StripWhitespace, so null text
                ' columns are rewritten rather than left null.
                dr("C# Line Text") = StripWhitespace(dr("C# Line Text").ToString())
                dr("VBLineText") = StripWhitespace(dr("VBLineText").ToString())
            Next
        End If

    End Sub

#End Region


#Region "Print All Issues"
    ''' <summary>
    ''' Both combined reports use AllIssues.frx with one project's problems, notes and compiler
    ''' errors, cleaned like an error table.
    ''' </summary>
    Public Sub PrintCombinedReportBySeverity(ByVal projectId As Integer,
                                   ByVal projectFileName As String)
        Try
            Dim dt = GetCombinedReportBySeverity(projectId)
            Dim htParms As New Hashtable

            FixProjectErrorsDataTable(dt)
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "All Issues by Severity")
            htParms.Add("subTitle", "All potential problems, conversion notes, and compiler errors" +
                                    " for this project are shown.  The highest severity issues are listed first.")

            PrintReport("AllIssues.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the severity version, but the rows come from GetCombinedReportByFile and are ordered
    ''' by file and line number.
    ''' </summary>
    Public Sub PrintCombinedReportByFile(ByVal projectId As Integer,
                                   ByVal projectFileName As String)
        Try
            Dim dt = GetCombinedReportByFile(projectId)
            Dim htParms As New Hashtable

            FixProjectErrorsDataTable(dt)
            dt.TableName = "printTable"
            htParms.Add("projectName", projectFileName)
            htParms.Add("title", "All Issues by File")
            htParms.Add("subTitle", "All potential problems, conversion notes, and compiler errors for this project" +
                                    " are shown, ordered by file and line number.")

            PrintReport("AllIssues.frx", htParms, dt)

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

#End Region


#Region "Print Side by Side"

    ''' <summary>
    ''' Prints a VB file beside its C# output, one table row per displayed line. It pairs lines
    ''' using a stored cross reference, read as a comma-separated list of VB-line, C#-line number
    ''' pairs. Unmapped C# lines appear with blank VB columns. The busy cursor is set here and
    ''' restored just before the report is shown.
    ''' </summary>
    Public Sub PrintSideBySideCode(ByVal vbFileName As String,
                                   ByVal targetDirectory As String,
                                   ByVal targetFileName As String)
        Try
            MouseBusy()
            ' SqlString wraps the file name for the WHERE clause, so the lookup matches the stored
            ' vbfilename exactly.
            Dim linesCrossReference = ExecSqlReturnFirstString("select linecrossref " +
                                                               "from linecrossref " +
                                                               "where vbfilename=" & SqlString(vbFileName))

            Dim crossRefArray() As String = {}
            ' With no stored cross reference the array stays empty and the pairing loop does
            ' nothing. The report then holds only the leading import/using block followed by all
            ' remaining C# lines.
            If linesCrossReference <> "" Then
                crossRefArray = Split(linesCrossReference, ",")
            End If

            'End these kinds of files early
            If crossRefArray Is Nothing Then Exit Sub

            Dim strVB() As String = {}
            Dim strCS() As String = {}

            'Read VB Code into an array (read entire file)
            Try
                ' A failure to read the VB file is reported, but the method goes on with an empty
                ' VB array. The split is on CR+LF only, so a file with bare LF line ends becomes a
                ' single element.
                Dim objVBFile As New System.IO.StreamReader(vbFileName)
                strVB = Split(objVBFile.ReadToEnd(), vbCrLf)
                objVBFile.Close()
            Catch exVB As Exception
                HandleException(exVB)
            End Try

            'Read C# Code into an array (read entire file)
            Try
                ' targetDirectory and targetFileName are joined with no separator, so the
                ' directory must already end with one. If the file is missing, the same path is
                ' tried with the My Project folder swapped for Properties.
                Dim csFullFileName = targetDirectory + targetFileName
                If Not System.IO.File.Exists(csFullFileName) Then
                    'perhaps properties moved from MyProject to Properties
                    csFullFileName = Replace(csFullFileName, "\CS\My Project\", "\CS\Properties\")
                End If
                ' If neither path exists, strCS stays empty, and every C# column is blank apart
                ' from what the cross reference can supply.
                If System.IO.File.Exists(csFullFileName) Then
                    Dim objCSFile As New System.IO.StreamReader(csFullFileName)
                    strCS = Split(objCSFile.ReadToEnd(), vbCrLf)
                    objCSFile.Close()
                End If
            Catch exCS As Exception
                HandleException(exCS)
            End Try

            'Create a DataTable to hold data
            Dim dtTable = New DataTable("printTable")
            dtTable.Columns.Add("VBLineNbr")
            dtTable.Columns.Add("VBLineText")
            dtTable.Columns.Add("CSLineNbr")
            dtTable.Columns.Add("CSLineText")

            'Put most of the leading usings in first
            '-----------------------------------------
            Dim vbLineNbr As Integer = 0
            Dim csLineNbr As Integer = 0
            ' This offset grows by one for each extra VB continuation line printed, and it is
            ' added to every later VB line number taken from the cross reference.
            Dim lineStartOfAdditionalContinuedVBDeclarations As Integer = 0

            ' Pairs line i of both files while the VB line starts with "Imports " and the C# line
            ' with "using ", or both are blank, and stops at the first other line. For example,
            ' with 3 Imports and 5 usings, only the first 3 lines are paired here.
            For i As Integer = 0 To strVB.Length - 1
                Dim lineVB = strVB(i)
                Dim lineCS = ""
                If i < strCS.Length Then
                    lineCS = strCS(i)
                End If
                If Not (lineVB.Trim().ToUpper() Like "IMPORTS *" AndAlso lineCS.Trim().ToUpper() Like "USING *") Then
                    If lineVB.Trim() <> "" OrElse lineCS.Trim() <> "" Then
                        Exit For
                    End If
                End If
                dtTable.Rows.Add(i + 1, lineVB, i + 1, lineCS)
                vbLineNbr = i + 1
                csLineNbr = i + 1
            Next

            'Go through crossref and add that
            For jj As Integer = 0 To crossRefArray.Length - 1 Step 2
                Dim vbLine As Integer = CType(crossRefArray(jj), Integer)
                Dim csLine As Integer = CType(crossRefArray(jj + 1), Integer)

                'If we have new code in VB, then display a row for it
                '------------------------------------------------------
                If vbLine > csLineNbr Then

                    'Add additional rows to catch up to where we want to start new
                    'VB code
                    For k As Integer = vbLineNbr + 1 To csLine - 1
                        If k <= strCS.Length - 1 Then
                            dtTable.Rows.Add("", "", k, strCS(k - 1))
                        End If
                        vbLineNbr = k
                    Next

                    'Output a row for new VB code here
                    If vbLine - 1 <= strVB.Length - 1 Then
                        Dim newVBLine = strVB(vbLine - 1 + lineStartOfAdditionalContinuedVBDeclarations)
                        Dim newCSLine = ""
                        Dim newCSLineText = ""
                        ' A C# line number of 0 means the VB line has no counterpart, so its row
                        ' gets blank C# columns.
                        If csLine - 1 <= strCS.Length - 1 AndAlso
                            csLine <> 0 Then
                            newCSLine = csLine.ToString()
                            newCSLineText = strCS(csLine - 1)
                        End If
                        dtTable.Rows.Add(vbLine + lineStartOfAdditionalContinuedVBDeclarations,
                                         newVBLine,
                                         newCSLine,
                                         newCSLineText)

                        'make sure to print out any additional VB lines that make up this 1 VB Line
                        While newVBLine Like "* _"
                            lineStartOfAdditionalContinuedVBDeclarations += 1
                            newVBLine = strVB(vbLine - 1 + lineStartOfAdditionalContinuedVBDeclarations)
                            dtTable.Rows.Add(vbLine + lineStartOfAdditionalContinuedVBDeclarations, newVBLine,
                                             "", "")
                        End While
                    End If

                    ' Moves the last-added C# line up to this pair's C# line so the next filler
                    ' loop starts after it. A 0 leaves it unchanged.
                    If csLine <> 0 Then
                        vbLineNbr = csLine
                    End If

                End If
            Next

            ' Adds every C# line after the last one added, with blank VB columns, so the whole C#
            ' file always ends up in the report.
            For l As Integer = vbLineNbr + 1 To strCS.Length
                dtTable.Rows.Add("", "", l, strCS(l - 1))
            Next

            Dim htParms As New Hashtable
            htParms.Add("fileName", vbFileName)

            MouseNormal()
            PrintReport("rptSideBySide.frx", htParms, dtTable)

        Catch ex As Exception
            HandleException(ex)
            ' The message box is shown after HandleException has dealt with the error, so the user
            ' sees both.
            MsgBox("Error - Can't Print Side by Side Code Report", MsgBoxStyle.Exclamation Or
                                                                   MsgBoxStyle.OkOnly,
                   "Can't Print Side by Side Report")
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Shared end point for every report here. It adds a "footer" parameter, loads the .frx
    ''' template from the reports folder under the application startup path, registers the DataTable
    ''' under "printTable" when one is given, sets one parameter per Hashtable entry and shows the
    ''' report. The report object is disposed when the Using block ends.
    ''' </summary>
    Public Sub PrintReport(reportFileName As String,
                           parms As Hashtable,
                           dt As DataTable)
        ' The footer is added to the caller's own Hashtable, so passing the same Hashtable twice
        ' makes Add throw, and no report is shown.
        Try
            ' Add generic parameters
            parms.Add("footer", "LorneRex VB.Net to C# Converter, Version " & ProgramVersion)

            ' Print it
            Using oRpt As New FastReport.Report()
                ' The startup path and "reports\" are joined directly, so ApplicationStartupPath
                ' must return a path ending in a separator.
                oRpt.Load(ApplicationStartupPath() + "reports\" + reportFileName)
                If dt IsNot Nothing Then
                    oRpt.RegisterData(dt, "printTable")
                End If
                ' Every key becomes a report parameter of the same name, with its value passed as
                ' the raw object, which may be DBNull when it came from a query row.
                For Each key As String In parms.Keys
                    oRpt.SetParameterValue(key, parms(key))
                Next
                oRpt.Show()
            End Using

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


End Module
