' Records conversion problems, files, projects, compiler error types and side-by-side code lines
' in the conversion database, mostly by building SQL text and running it through ModOleDb and
' ModDatabaseCommon. Problem inserts pass through a severity filter that compares each problem's
' severity with the application's minimum setting, then write the row and raise a
' ConversionProblem event on the owning project. The find-or-insert helpers look up an Id, insert
' when the lookup yields 0, and read the Id back after inserting. Compiler error type Ids are
' cached in a module-level table that is emptied whenever a new type is added. InsertRow and
' UpdateRow turn a Hashtable of column values into SQL literals.
Option Strict Off
Option Explicit On

Public Module ModDatabase

	''' <summary>
	''' Cache from trimmed, upper-cased compiler error code to CompilerErrorType Id, filled lazily
	''' by GetCompilerErrorTypeId and replaced with an empty table after each insert so the next
	''' pass reloads it.
	''' </summary>
	Private m_CompilerErrorTypes As New Hashtable()

	Public Sub InsertLineCrossRef(ByVal fileName As String, ByVal lineCrossRef As String)
	End Sub
	
    ''' <summary>
    ''' The Boolean results are stored in an enum-typed return value under Option Strict Off, so
    ''' True becomes -1 and False becomes 0, which is why the callers test the result with &lt;&gt;
    ''' 0 rather than as a Boolean.
    ''' </summary>
    Private Function ShouldReportProblem(ByVal problemTypeId As ModCommon.ProblemTypes) As ModCommon.ProblemSeverity
        'This function returns True if this type of problem should be reported, and it returns False
        'if it should not be reported
		
		Select Case ModCommon.GetProblemSeverity(problemTypeId)
            Case ModCommon.ProblemSeverity.Critical
                'always report critical problems
				
                ShouldReportProblem = True

			Case ModCommon.ProblemSeverity.High
                'always report high severity problems
				
                ShouldReportProblem = True

            Case ModCommon.ProblemSeverity.Medium
				
                ' Medium problems are dropped only when the minimum is set to High; any other
                ' minimum setting reports them.
                If ApplicationSettings.MinProblemSeverity = MinProblemSeverityType.High Then
                    ShouldReportProblem = False
                Else
                    'report medium severity problems
                    ShouldReportProblem = True
                End If


            Case ModCommon.ProblemSeverity.Low

                ' Low problems are reported only when the minimum setting equals 0; every other
                ' setting drops them.
                If ApplicationSettings.MinProblemSeverity = 0 Then
                    ShouldReportProblem = True
                Else
                    ShouldReportProblem = False
                End If

            Case Else
                ' An unlisted severity still falls through to reporting, so the problem is
                ' recorded rather than lost.
                ShouldntGetHere()

				'report the problem by default
                ShouldReportProblem = True
				
		End Select
		
    End Function
	
    ''' <summary>
    ''' Mirrors ShouldReportProblem for conversion notes, but against the note severity and the
    ''' MinNoteSeverity setting, and returns a real Boolean.
    ''' </summary>
    Public Function ShouldReportNote(ByVal noteTypeId As ModConversionNoteType.ConversionNoteType) As Boolean
		
        Select Case ModCommon.GetNoteSeverity(noteTypeId)
            Case ModCommon.ConversionNoteSeverity.Critical
                'always report critical conversion notes
				
                ShouldReportNote = True

            Case ModCommon.ConversionNoteSeverity.High
                'always report high severity conversion notes
				
                ShouldReportNote = True

            Case ModCommon.ConversionNoteSeverity.Medium
                ' Medium notes are suppressed only when the minimum note setting is High.
                If ApplicationSettings.MinNoteSeverity = MinNoteSeverityType.High Then
                    ShouldReportNote = False
                Else
                    'report medium severity notes
                    ShouldReportNote = True
                End If


            Case ModCommon.ConversionNoteSeverity.Low
				
                ' Low notes are reported only when the minimum note setting equals 0.
                If ApplicationSettings.MinNoteSeverity = 0 Then
                    ShouldReportNote = True
                Else
                    ShouldReportNote = False
                End If

            Case Else
                ShouldntGetHere()

                'default to reporting the note
                ShouldReportNote = True
		End Select
		
    End Function
	
    ''' <summary>
    ''' The severity filter is applied here, before delegating to the Id overload, which does not
    ''' filter; callers of the Id overload therefore always get a row.
    ''' </summary>
    Public Sub InsertProjectProblem(p As VBProjectFile, problemTypeId As ModCommon.ProblemTypes, Optional ByVal longDescription As String = "")
		
        'Use ShouldReportProblem function to determine whether or not to report problem based on severity
        If ShouldReportProblem(problemTypeId) <> 0 Then
            InsertProjectProblem(p.Id, problemTypeId, longDescription)
            ' The event is raised only after the row is written, so listeners can rely on the
            ' problem already being in the database.
            p.RaiseConversionEvent(ModCommon.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
        End If
		
    End Sub

    ' This overload and the String overload of InsertOrFindProject stand here beside their other
    ' overloads: a name declared in two modules is ambiguous to unqualified callers.
    Public Sub InsertProjectProblem(ByVal projectId As Integer, ByVal problemTypeId As ProblemTypes, Optional ByVal longDescription As String = "")
        ' Resolves the final description text from the supplied one and the problem type before
        ' writing, so an empty description can still yield stored text.
        longDescription = GetLongDescription(longDescription, problemTypeId)
        InsertProblem(projectId, problemTypeId, longDescription)
    End Sub
	
    Public Sub InsertFileProblem(f As VBFile, problemTypeId As ModCommon.ProblemTypes, Optional ByVal longDescription As String = "")
		
        'Use ShouldReportProblem function to determine whether or not to report problem based on severity
        If f.ShouldGenerateProblemsForFile() AndAlso ShouldReportProblem(problemTypeId) <> 0 Then
            Dim ld As String = ModDatabaseCommon.GetLongDescription(longDescription, problemTypeId)
            ' The row is keyed by both the project Id and the file Id taken from the file's
            ' project.
            ModOleDb.InsertFileLevelProblem(f.Project.Id, problemTypeId, f.Id, ld)
            f.Project.RaiseConversionEvent(ModCommon.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
        End If


    End Sub
	
    Public Sub InsertLineProblem(l As LogicalLine, problemTypeId As ModCommon.ProblemTypes, Optional ByVal longDescription As String = "")

		
		Try

		'this function attempts to find the line problem associated with
        'this default long description.  If it doesn't find it in the database
        'it inserts it.  Once the line problem type id is found, this function
        'inserts the problem.
		Dim ld As String

            ' Files that do not generate problems are skipped before any severity lookup or
            ' description work.
            If Not l.File.ShouldGenerateProblemsForFile() Then
                Exit Sub
            End If

            If ShouldReportProblem(problemTypeId) <> 0 Then
                ld = ModDatabaseCommon.GetLongDescription(longDescription, problemTypeId)
                ' The stored line number is mapped back through the file's OriginalLineNbr, and
                ' the physical line text is trimmed before saving.
                ModOleDb.InsertLineLevelProblem(l.Project.Id, problemTypeId, l.File.Id, l.File.OriginalLineNbr(l.LineNumber), l.PhysicalLine.Text.Trim(), ld)
                l.Project.RaiseConversionEvent(ModCommon.ConversionEventType.ConversionProblem, problemTypeId, Nothing, "")
            End If
		Catch ex As Exception
			' Any failure while recording the line problem goes to HandleException instead of
			' reaching the caller.
			HandleException(ex)
		End Try

    End Sub
	
	Public Function SubstituteLongDescription(ByVal problemTypeId As ModCommon.ProblemTypes, ByVal name As String) As String
		
        ' Replace substitutes every occurrence of the #NAME# placeholder in the problem type's
        ' default description with the given name.
        SubstituteLongDescription = Replace(ModDatabaseCommon.GetDefaultLongDescription(problemTypeId), "#NAME#", name)
		
	End Function
	
    Public Function InsertOrFindFile(ByVal directory As String, ByVal fileName As String, ByVal targetFileName As String) As Integer
        'this procedure attempts to find the named file in the
        'file table.  If it doesn't find the file, it inserts it.
        'The Id of the file is then returned.

        InsertOrFindFile = ModDatabase.FindFile(directory, fileName)
        ' FindFile returns 0 both for a missing file and after a lookup error, so either case
        ' leads to an insert.
        If InsertOrFindFile = 0 Then
            InsertOrFindFile = ModDatabase.InsertFile(directory, fileName, targetFileName)
        End If

    End Function

    Public Function FindFile(ByVal directory As String, ByVal fileName As String) As Integer
		
		Try

            ' Files are looked up by the full name that MakeFullFileName builds from directory and
            ' file name, the same key InsertFile stores.
            FindFile = ModOleDb.GetFileId(MakeFullFileName(directory, fileName))
			
		Catch ex As Exception
            MsgBox(ex.ToString())
            ' 0 is the not-found value that InsertOrFindFile relies on.
            FindFile = 0
		End Try
		
	End Function
	
    Public Function InsertFile(ByVal directory As String, ByVal fileName As String, ByVal targetFileName As String) As Integer

        Try
            Dim fullFileName As String
            Dim disposition As String

            fullFileName = MakeFullFileName(directory, fileName)

            ' The extension test is case-insensitive and ignores surrounding spaces, so "Form1.vb
            ' " and "FORM1.VB" both get the Convert disposition.
            If fileName.Trim().ToUpper() Like "*.VB" _
            OrElse fileName.Trim().ToUpper() Like "*.CLS" _
            OrElse fileName.Trim().ToUpper() Like "*.XAML" Then
                disposition = "Convert"
            Else
                ' Every other extension, for example .resx or .txt, is marked to be copied
                ' unchanged.
                disposition = "Copy"
            End If

            ModOleDb.InsertFileRow(fullFileName, fileName, disposition, targetFileName)

            ' The new Id is read back with a fresh lookup by full name; on an exception the
            ' function returns its default of 0.
            InsertFile = FindFile(directory, fileName)

        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try

    End Function

    Public Function InsertOrFindProject(ByVal p As VBProjectFile) As Integer
        'this procedure attempts to find the named project in the
        'Project table.  If it doesn't find the project, it inserts it.
        'The Id of the project is then returned.

        InsertOrFindProject = ModDatabaseCommon.FindProject(p.FileName)
        ' A 0 from FindProject means no project with that file name, so the project is inserted
        ' and its new Id returned.
        If InsertOrFindProject = 0 Then
            InsertOrFindProject = InsertProject(p)
        End If

    End Function

    Public Function InsertOrFindProject(ByVal fileName As String, Optional ByVal overrideVsVersion As VisualStudioVersionEnum = VisualStudioVersionEnum.Undetermined) As Integer
        Dim id As Integer = ModDatabaseCommon.FindProject(fileName)
        If id = 0 Then
            ' The optional Visual Studio version is passed through to the insert and has no effect
            ' when the project already exists.
            Return ModDatabaseCommon.InsertProject(fileName, overrideVsVersion)
        End If
        Return id
    End Function

    Public Function FindProjectWithoutDirectory(ByVal fileName As String) As Integer

        Try
            ' Matches on the stored name without directory, so two projects with the same file
            ' name in different folders give whichever Id the query returns first; an exception
            ' shows a message box and leaves the result 0.
            FindProjectWithoutDirectory = ModDatabaseCommon.ExecSqlReturnFirstInt("SELECT Id FROM Project WHERE NameWithoutDirectory = " & ModDatabaseCommon.SqlString(fileName), Nothing)

        Catch ex As Exception
            MsgBox(ex.ToString())

        End Try

    End Function

    Public Function InsertProject(ByVal p As VBProjectFile) As Integer

        Try
            Dim productTargetName As String

            ' The VSVersion column stores the text form of the version read from the project file
            ' itself.
            productTargetName = VisualStudioVersionToString(ProjectFileVersion(p.FileName))

            ModOleDb.ExecSql("INSERT INTO project (name, nameWithoutDirectory, VSVersion) SELECT " & ModDatabaseCommon.SqlString(p.FileName) & "," & ModDatabaseCommon.SqlString(p.FileNameWithoutDirectory()) & "," & ModDatabaseCommon.SqlString(productTargetName))

            ' The Id is found again by full file name after the insert; if anything throws, the
            ' result stays 0.
            InsertProject = ModDatabaseCommon.FindProject(p.FileName)

        Catch ex As Exception
            MsgBox(ex.ToString())

        End Try

    End Function

    Public Function GetProjectFileRelations(ByVal projectId As Integer) As ArrayList

        Dim lstFiles As New ArrayList()
        Dim dataRow As DataRow

        ' Returns the file Ids linked to the project, boxed as Integer in an ArrayList; the list
        ' is empty when the project has no files.
        Dim strCommand As String = "SELECT FileId FROM ProjectFile WHERE ProjectId=" & projectId

        For Each dataRow In ModDatabaseCommon.ExecSqlReturnDataRows(strCommand)
            lstFiles.Add(CInt(dataRow(0)))
        Next

        GetProjectFileRelations = lstFiles

    End Function

    Public Function GetCompilerErrorTypeId(ByVal errorCode As String, ByVal isWarning As Boolean) As Integer
		
		Try
			' The loop loads the cache, returns a cached Id if present, and otherwise inserts the
			' code, clears the cache and repeats so the next pass reads the new row with its Id.
			While True
				
				If m_CompilerErrorTypes.Count = 0 Then
                    For Each r As DataRow In ModOleDb.ExecSqlReturnDataTable("SELECT Id, ErrorCode FROM CompilerErrorType").Rows

                        ' Rows with Id 0 are skipped, and only the first row for each normalized
                        ' code is kept, so duplicate codes in the table cannot make Add throw.
                        Dim id As Integer = r.Item(0)

                        If id <> 0 Then
                            Dim ErrorCodeStr As String = CStr(r.Item(1)).Trim.ToUpper()

                            If Not m_CompilerErrorTypes.Contains(ErrorCodeStr) Then
                                m_CompilerErrorTypes.Add(ErrorCodeStr, id)
                            End If

                        End If
                    Next

                End If
				
				' Lookups use the same Trim and ToUpper normalization as the cache keys, so "
				' bc30451" and "BC30451" resolve to one Id.
				If m_CompilerErrorTypes.ContainsKey(errorCode.Trim.ToUpper()) Then
                    Return m_CompilerErrorTypes(errorCode.Trim.ToUpper())
                Else
                    ' The code is inserted as given, untrimmed, while the cache keys it trimmed
                    ' and upper-cased on reload.
                    ModOleDb.ExecSql("INSERT INTO CompilerErrorType (ErrorCode, IsWarning) SELECT " & ModDatabaseCommon.SqlString(errorCode) & "," & ModDatabaseCommon.BoolToSql(isWarning))
                    m_CompilerErrorTypes = New Hashtable()
                End If
			End While
			
		Catch ex As Exception
			
			HandleException(ex)
			
			' Callers receive 0 when the lookup or insert fails.
			Return 0
			
		End Try
		
	End Function
	
    Public Function GetNbrProblemsForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim strCommand As String
        ' Counts every problem row for this project and file, whatever its severity.
        strCommand = "SELECT count(*) " & "FROM problem " & "WHERE projectid=" & projectId & " And " & "fileid=" & fileId

        GetNbrProblemsForFile = ModDatabaseCommon.ExecSqlReturnFirstInt(strCommand, Nothing)
    End Function

    Public Function GetNbrNotesForFile(ByVal projectId As Integer, ByVal fileId As Integer) As Integer
        Dim strCommand As String
        strCommand = "SELECT count(*) " & "FROM conversionnote " & "WHERE fileid=" & fileId & " And " & "projectid=" & projectId

        GetNbrNotesForFile = ModDatabaseCommon.ExecSqlReturnFirstInt(strCommand, Nothing)
    End Function

    Public Function GetNbrCriticalProblems(ByVal projectId As Integer) As Integer
        Dim strCommand As String
        ' Joins each problem to its problem type and counts only those whose severity id is 1.
        strCommand = "SELECT count(*) " & "FROM problem AS p, problemtype AS pt " & "WHERE projectid=" & projectId & " And " & "problemseverityid=1 And p.problemtypeid=pt.id"

        GetNbrCriticalProblems = ModDatabaseCommon.ExecSqlReturnFirstInt(strCommand, Nothing)
    End Function

    ''' <summary>
    ''' this code is used to insert code into the sidebysidecode table, which is used for code diffing purposes
    ''' </summary>
    ''' <param name="vbLineNbr"></param>
    ''' <param name="vbLineText"></param>
    ''' <param name="csLineNbr"></param>
    ''' <param name="csLineText"></param>
    ''' <remarks></remarks>
    Public Sub InsertSideBySideCode(ByVal vbLineNbr As Integer, ByVal vbLineText As String, ByVal csLineNbr As Integer, ByVal csLineText As String)
        Try
            ' Line numbers go into the SQL unquoted and both texts are quoted with SqlString;
            ' failures go to HandleException.
            ModOleDb.ExecSql("INSERT INTO sidebysidecode (vblinenbr, vblinetext, cslinenbr, cslinetext) SELECT " & vbLineNbr & "," & ModDatabaseCommon.SqlString(vbLineText) & "," & csLineNbr & "," & ModDatabaseCommon.SqlString(csLineText))

        Catch ex As Exception
            HandleException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' this code is used to truncate the sidebysidecode table
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeleteSideBySideCode()

        Try
            ' Removes every row from sidebysidecode using the shared delete command prefix.
            ModOleDb.ExecSql(ModOleDb.DELETE_COMMAND & " FROM sidebysidecode")

        Catch ex As Exception
            HandleException(ex)

        End Try

    End Sub

    Public Function GetProjectIdsInProjectGroup(ByVal projectGroupId As Integer) As ArrayList
        'this method returns a list of project Ids within a particular project group
        Dim lstProjects As New ArrayList()
        Dim dataRow As DataRow
        Dim strCommand As String
        ' Inner joins through projectgroupproject and projectstatus, so a project in the group is
        ' returned only if its status Id matches a projectstatus row.
        strCommand = "SELECT p.Id " & "FROM projectgroup AS pg, vprojects AS p, projectgroupproject AS pgp, projectstatus AS ps " & "WHERE pg.id=" & projectGroupId & " And " & "pg.id=pgp.projectgroupid And " & "pgp.projectid=p.id And " & "p.projectstatusid=ps.id"

        For Each dataRow In ModDatabaseCommon.ExecSqlReturnDataRows(strCommand)
            lstProjects.Add(CInt(dataRow(0)))
        Next

        GetProjectIdsInProjectGroup = lstProjects
    End Function

    Public Function GetProjectStatus(ByVal projectId As Integer) As ModCommon.ProjectStatus
        Dim id As ModCommon.ProjectStatus
        Dim strCommand As String

        strCommand = "SELECT ProjectStatusId " & _
                     "FROM Project " & _
                     "WHERE Id = " & projectId

        ' The integer status Id is converted to the ProjectStatus enum implicitly, which Option
        ' Strict Off permits; the enum's value for 0 is what the first-int helper's result maps to
        ' when it returns 0.
        id = ModDatabaseCommon.ExecSqlReturnFirstInt(strCommand, Nothing)

        Return id
    End Function

    Public Function GetProjectName(ByVal projectId As Integer) As String
        Dim id As String
        Dim strCommand As String

        strCommand = "SELECT Name " & _
                     "FROM Project " & _
                     "WHERE Id = " & projectId

        id = ModDatabaseCommon.ExecSqlReturnFirstString(strCommand)

        Return id
    End Function

    ''' <summary>
    ''' Column names come from the Hashtable keys and both the column list and value list are built
    ''' in one pass over the same keys, so each value stays paired with its column.
    ''' </summary>
    Public Sub InsertRow(ByRef row As Hashtable, ByRef table As String)
        Dim strCmd As String
        Dim strTmp As String
        Dim sColumn As String
        Dim strCommandHeader As String
        Dim strCommandValues As String

        'Construct insert command
        strCommandHeader = "insert into [" & table & "] ("
        strCommandValues = " values ("

        For Each o As Object In row.Keys
            sColumn = CStr(o)
            strTmp = Trim(CStr(row.Item(sColumn)))
            ' Blank or whitespace-only values are left out entirely, so those columns take their
            ' database defaults.
            If strTmp <> "" Then
                strCommandHeader = strCommandHeader & sColumn & ","
                If IsStringValue(strTmp) = True Then
                    'if its a boolean set the values to '1' for true and 0 for false.
                    If strTmp = "True" Then
                        strTmp = CStr(1)
                    ElseIf strTmp = "False" Then
                        strTmp = CStr(0)
                    Else
                        ' Non-numeric text is quoted and inner apostrophes doubled, so O'Hara
                        ' becomes 'O''Hara'; numbers such as 42 or -3.5 go in unquoted.
                        strTmp = "'" & Replace(Trim(strTmp), "'", "''") & "'"
                    End If
                End If
                strCommandValues = strCommandValues & strTmp & ","
            End If
        Next

        'Remove last comma
        Mid(strCommandHeader, Len(strCommandHeader), 1) = ")"
        ' The Mid statement overwrites the trailing comma of each list with a closing parenthesis,
        ' giving for example insert into [T] (Name,Age) values ('Ann',30).
        Mid(strCommandValues, Len(strCommandValues), 1) = ")"

        strCmd = strCommandHeader & strCommandValues

        Try
            ModOleDb.ExecSql(strCmd)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub UpdateRow(ByRef table As String, ByRef newRow As Hashtable, Optional ByRef oldRow As Hashtable = Nothing)
        Dim strCmd As String = ""
        Dim key As String
        Dim strTmp As String
        Dim colsUpdated As Integer = 0

        Try
            strCmd = "update [" & table & "] set "

            For Each o As Object In newRow.Keys
                key = CStr(o)
                ' Id and CreateDate are never written; Id is used only in the where clause.
                If key.ToUpper <> "ID" AndAlso key.ToUpper <> "CREATEDATE" Then
                    Try
                        strTmp = CStr(newRow.Item(key)).Trim
                    Catch
                        ' A value that cannot be converted to String becomes "", which
                        ' IsStringValue treats as text and which is therefore written as the empty
                        ' literal ''.
                        strTmp = ""
                    End Try

                    ' With an old row supplied, only changed columns are written; for example old
                    ' Name=A and new Name=B with Id 7 gives update [T] set Name='B' where Id=7.
                    If ShouldUpdateColumn(newRow, key, oldRow) Then
                        If IsStringValue(strTmp) = True Then
                            If strTmp = "True" Then
                                strTmp = CStr(1)
                            ElseIf strTmp = "False" Then
                                strTmp = CStr(0)
                            Else
                                strTmp = "'" & Replace(Trim(strTmp), "'", "''") & "'"
                            End If
                        End If
                        strCmd = strCmd & key & "=" & strTmp & ","
                        colsUpdated += 1
                    End If
                End If
            Next

            'Remove last comma    
            Mid(strCmd, Len(strCmd), 1) = " "
            ' The trailing comma was overwritten with a space, so appending the where clause
            ' leaves valid spacing.
            strCmd += "where Id=" & newRow.Item("Id")
            ' No statement is run when no column qualified, so an unchanged row costs no database
            ' call.
            If colsUpdated > 0 Then
                ModOleDb.ExecSql(strCmd)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only for text that looks like a plain number: digits, at most one dot, and a
    ''' minus only in the first position. For example -12.5 gives False, while 1.2.3, 5-, abc and an
    ''' empty string all give True.
    ''' </summary>
    Private Function IsStringValue(ByVal value As String) As Boolean
        Dim c As Char()
        Dim i, nmbrDots As Integer

        c = value.ToCharArray()
        nmbrDots = 0
        ' Text made only of dashes and dots, including the empty string, is treated as a string
        ' value rather than a number.
        If value.Trim("-"c, "."c) = "" Then Return True
        For i = 0 To UBound(c)
            If IsDigit(CStr(c(i))) = False And CStr(c(i)) <> "." And CStr(c(i)) <> "-" Then
                Return True
            Else
                If CStr(c(i)) = "." Then nmbrDots = nmbrDots + 1
                ' A minus anywhere but the first character marks the value as text, so 2020-01 is
                ' quoted.
                If CStr(c(i)) = "-" And i <> 0 Then Return True
            End If
        Next
        If nmbrDots >= 2 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' A column is written when there is no old row, when the old row lacks the key, or when the
    ''' two values differ by ToString; it is skipped when the new row lacks the key or both values
    ''' print the same.
    ''' </summary>
    Private Function ShouldUpdateColumn(ByVal newrow As Hashtable, ByVal key As String, Optional ByVal oldrow As Hashtable = Nothing) As Boolean
        Try
            If IsNothing(oldrow) = True Then Return True
            If oldrow.Contains(key) = False Then Return True
            If newrow.Contains(key) = False Then Return False
            If oldrow.Item(key).ToString = newrow.Item(key).ToString Then Return False
            Return True
        Catch ex As Exception
            ' Any comparison error, such as a Nothing value whose ToString throws, defaults to
            ' updating the column.
            Return True
        End Try
    End Function

    Public Function DoesAssemblyNotHaveExtensionMethods(ByVal fullName As String) As Boolean
        ' Any matching row, however many, means the assembly is recorded as having no extension
        ' methods.
        Dim cnt As Integer = ModDatabaseCommon.ExecSqlReturnFirstInt("select count(*) from AssembliesWithoutExtensionMethods where FullName = " & SqlString(fullName), Nothing)
        If cnt = 0 Then Return False Else Return True
    End Function

    Public Sub AssemblyDoesntHaveExtensionMethods(ByVal fullName As String)
        ' The SQL if-count guard inserts the name only when no row for it exists, so repeated
        ' calls leave a single row per assembly.
        ModOleDb.ExecSql("if (select count(*) from AssembliesWithoutExtensionMethods where FullName=" & SqlString(fullName) & ") = 0 insert into AssembliesWithoutExtensionMethods select " & SqlString(fullName))
    End Sub
	
End Module
