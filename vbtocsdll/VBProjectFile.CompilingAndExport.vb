' Classifies a project by its type GUIDs and output type, picks the build configuration and
' command-line compiler to use, reformats and rewrites each file's converted target lines, and
' exports the conversion results to XML files. Most project-kind checks depend on the Visual
' Studio version of ModMain.CurrentProject, not of this instance. FormatTargetLines formats every
' file and then calls RewriteTargetLines once. ExportConversionResults runs five SQL queries, all
' keyed by this project's Id, on a background thread, and waits for any earlier export from this
' instance to finish first. Each query is written to its own XML file through ExecSqltoXml and
' ExportXmlConnection.
Imports System.Threading

Partial Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' Returns False when ProjectTypeGuids is Nothing, and True if any GUID reports IsUWP. Unlike
    ''' the other checks below, it has no Visual Studio version gate.
    ''' </summary>
    Public Function IsUWPProject() As Boolean
        Return If(Me.ProjectTypeGuids Is Nothing, False, Me.ProjectTypeGuids.Any(Function(g) g.IsUWP()))
    End Function

    ''' <summary>
    ''' The version test uses the global current project rather than Me. For VS2005 or later, a
    ''' Windows GUID gives True. A GUID list with no Windows entry falls through to the OutputType
    ''' test.
    ''' </summary>
    Public Function IsWindowsProject() As Boolean
        If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater() Then
            ' A missing GUID list returns False here, so the OutputType fallback below is skipped
            ' for VS2005 or later.
            If Me.ProjectTypeGuids Is Nothing Then
                Return False
            End If
            If Me.ProjectTypeGuids.Any(Function(g) g.IsWindows()) Then
                Return True
            End If
        End If
        ' Reached when there is no current project, the version is older than VS2005, or no GUID
        ' is a Windows type; then only Outputype "WinExe" gives True.
        Return If(Me.OutputType = "WinExe", True, False)

    End Function
    ''' <summary>
    ''' Always False when there is no current project or its version is older than VS2005. Otherwise
    ''' it is True if any GUID reports IsSmartDevice.
    ''' </summary>
    Public Function IsSmartDeviceProject() As Boolean
        If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater() Then
            Return If(Me.ProjectTypeGuids Is Nothing, False, Me.ProjectTypeGuids.Any(Function(g) g.IsSmartDevice()))
        End If
        Return False

    End Function
    Public Function IsSilverlightProject() As Boolean
        ' The condition already requires a non-Nothing GUID list and a current project of VS2008
        ' or later, so any other case returns False.
        If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2008OrGreater() AndAlso Me.ProjectTypeGuids IsNot Nothing Then
            Return If(Me.ProjectTypeGuids Is Nothing, False, Me.ProjectTypeGuids.Any(Function(g) g.IsSilverlight()))
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the function name as the accumulator and joins each GUID's description with ", " in
    ''' list order. For example, two GUIDs with descriptions A and B give "A, B". An empty list
    ''' gives "".
    ''' </summary>
    Public Function ProjectTypesDescription() As String
        ProjectTypesDescription = ""
        For Each typeGuid As ProjectTypeGuid In Me.ProjectTypeGuids
            If ProjectTypesDescription <> "" Then
                ProjectTypesDescription = ProjectTypesDescription & ", "
            End If

            ProjectTypesDescription = ProjectTypesDescription & typeGuid.Description()

        Next

    End Function

    ''' <summary>
    ''' For each file, the target lines are formatted, stored back, and relinked. All files are then
    ''' rewritten in one pass.
    ''' </summary>
    Public Sub FormatTargetLines()
        For Each file As VBFile In Me.VbFiles.Values
            With file.TargetLines
                ' X refers to the Contents list. Assigning it back after FormatCSharpLines makes
                ' Contents refer to whatever list X holds once formatting is done.
                Dim X As ArrayList = .Contents
                FormatCSharpLines(X)
                .Contents = X

                ' Called after Contents is reassigned, so it works on the formatted lines.
                file.TargetLines.SetPrevNext()

            End With
        Next
        ' Runs only after every file has been formatted, not once per file.
        RewriteTargetLines()
    End Sub

    Public Sub RewriteTargetLines()

        ' One Try covers the whole loop. An exception on any file goes to HandleException, and the
        ' remaining files are not rewritten.
        Try


            Dim file As VBFile

            For Each file In Me.VbFiles.Values
                ' Upper-casing makes the Like pattern match any casing. "*" may be empty, so both
                ' "Resources.Designer.vb" and "Resources1.Designer.vb" are skipped.
                If file.FileNameWithoutDirectory.ToUpper Like "RESOURCES*.DESIGNER.VB" Then
                    'keep the resources.designer.vb file pristine.
                Else
                    If Me.IsVBScriptProject Then
                        ' In a VBScript project every file is expected to be a VBScriptFile. If it
                        ' is not, DirectCast throws and the catch handler ends the loop.
                        Dim scriptFile As VBScriptFile = DirectCast(CObj(file), VBScriptFile)
                        scriptFile.WriteTargetLinesToConvertedText()
                    Else
                        file.RewriteTargetLines()
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first pass prefers a configuration whose untrimmed name upper-cases to "DEBUG", and
    ''' returns the name as stored, for example "debug". Otherwise the second pass returns the first
    ''' trimmed, non-blank name that does not start with "$". An empty list, or one with no
    ''' qualifying name, gives "Debug".
    ''' </summary>
    Public Function ConfigurationToCompile() As String


        For Each config As ProjectConfig In Me.ProjectConfigs
            If config.Name.ToUpper = "DEBUG" Then
                Return config.Name

            End If

        Next


        For Each config As ProjectConfig In Me.ProjectConfigs
            ' Trim runs before Substring, so blank and whitespace-only names are skipped before
            ' the first character is read.
            If config.Name.Trim() <> "" AndAlso config.Name.Trim.Substring(0, 1) <> "$" Then
                Return config.Name.Trim()

            End If
        Next

        Return "Debug"

    End Function

    ''' <summary>
    ''' Starting at this project's VisualStudioVersion, each case tries that version's compiler and
    ''' then every newer one, checking the 32-bit path before the x64 path for each version. The
    ''' first non-empty path wins, and older compilers are never tried. For example, a VS2013
    ''' project where only Compiler2015x64Path is set returns that path.
    ''' </summary>
    Public Function CommandLineCompilerPath() As String


        Select Case Me.VisualStudioVersion

            ' An undetermined version gets no compiler at all, even if paths are configured.
            Case visualstudioversionenum.Undetermined
                Return ""

            ' VS2003 has the longest chain; it tries every known compiler, from 2003 up to 2019.
            Case visualstudioversionenum.VS2003

                If Compiler2003Path <> "" Then
                    Return Compiler2003Path
                End If

                If Compiler2003x64Path <> "" Then
                    Return Compiler2003x64Path
                End If

                If Compiler2005Path <> "" Then
                    Return Compiler2005Path
                End If

                If Compiler2005x64Path <> "" Then
                    Return Compiler2005x64Path
                End If

                If Compiler2008Path <> "" Then
                    Return Compiler2008Path
                End If

                If Compiler2008x64Path <> "" Then
                    Return Compiler2008x64Path
                End If

                If Compiler2010Path <> "" Then
                    Return Compiler2010Path
                End If

                If Compiler2010x64Path <> "" Then
                    Return Compiler2010x64Path
                End If

                If Compiler2012Path <> "" Then
                    Return Compiler2012Path
                End If

                If Compiler2012x64Path <> "" Then
                    Return Compiler2012x64Path
                End If


                If Compiler2013Path <> "" Then
                    Return Compiler2013Path
                End If

                If Compiler2013x64Path <> "" Then
                    Return Compiler2013x64Path
                End If

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            ' Select Case does not fall through, so when a case finds no path, control goes
            ' straight to the final Return "".
            Case visualstudioversionenum.VS2005

                If Compiler2005Path <> "" Then
                    Return Compiler2005Path
                End If

                If Compiler2005x64Path <> "" Then
                    Return Compiler2005x64Path
                End If

                If Compiler2008Path <> "" Then
                    Return Compiler2008Path
                End If

                If Compiler2008x64Path <> "" Then
                    Return Compiler2008x64Path
                End If

                If Compiler2010Path <> "" Then
                    Return Compiler2010Path
                End If

                If Compiler2010x64Path <> "" Then
                    Return Compiler2010x64Path
                End If

                If Compiler2012Path <> "" Then
                    Return Compiler2012Path
                End If

                If Compiler2012x64Path <> "" Then
                    Return Compiler2012x64Path
                End If


                If Compiler2013Path <> "" Then
                    Return Compiler2013Path
                End If

                If Compiler2013x64Path <> "" Then
                    Return Compiler2013x64Path
                End If

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            Case visualstudioversionenum.VS2008

                If Compiler2008Path <> "" Then
                    Return Compiler2008Path
                End If

                If Compiler2008x64Path <> "" Then
                    Return Compiler2008x64Path
                End If

                If Compiler2010Path <> "" Then
                    Return Compiler2010Path
                End If

                If Compiler2010x64Path <> "" Then
                    Return Compiler2010x64Path
                End If

                If Compiler2012Path <> "" Then
                    Return Compiler2012Path
                End If

                If Compiler2012x64Path <> "" Then
                    Return Compiler2012x64Path
                End If


                If Compiler2013Path <> "" Then
                    Return Compiler2013Path
                End If

                If Compiler2013x64Path <> "" Then
                    Return Compiler2013x64Path
                End If

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            Case visualstudioversionenum.VS2010

                If Compiler2010Path <> "" Then
                    Return Compiler2010Path
                End If

                If Compiler2010x64Path <> "" Then
                    Return Compiler2010x64Path
                End If

                If Compiler2012Path <> "" Then
                    Return Compiler2012Path
                End If

                If Compiler2012x64Path <> "" Then
                    Return Compiler2012x64Path
                End If


                If Compiler2013Path <> "" Then
                    Return Compiler2013Path
                End If

                If Compiler2013x64Path <> "" Then
                    Return Compiler2013x64Path
                End If

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            Case visualstudioversionenum.VS2012

                If Compiler2012Path <> "" Then
                    Return Compiler2012Path
                End If

                If Compiler2012x64Path <> "" Then
                    Return Compiler2012x64Path
                End If


                If Compiler2013Path <> "" Then
                    Return Compiler2013Path
                End If

                If Compiler2013x64Path <> "" Then
                    Return Compiler2013x64Path
                End If

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            Case visualstudioversionenum.VS2013

                If Compiler2013Path <> "" Then
                    Return Compiler2013Path
                End If

                If Compiler2013x64Path <> "" Then
                    Return Compiler2013x64Path
                End If

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            Case visualstudioversionenum.VS2015

                If Compiler2015Path <> "" Then
                    Return Compiler2015Path
                End If

                If Compiler2015x64Path <> "" Then
                    Return Compiler2015x64Path
                End If

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            Case visualstudioversionenum.VS2017

                If Compiler2017Path <> "" Then
                    Return Compiler2017Path
                End If

                If Compiler2017x64Path <> "" Then
                    Return Compiler2017x64Path
                End If

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
            ' VS2019 has only its own two paths to try.
            Case visualstudioversionenum.VS2019

                If Compiler2019Path <> "" Then
                    Return Compiler2019Path
                End If

                If Compiler2019x64Path <> "" Then
                    Return Compiler2019x64Path
                End If
        End Select

        ' Reached when every candidate path for the version is empty, or the version matches no
        ' case. Callers get "" rather than Nothing.
        Return ""


    End Function

    Public Function CompilerOutputFileName() As String
        ' The path is built under the common application data folder. For example, Id 7 gives
        ' "...\vbtocs\out_7", and no directory is created here.
        Dim result As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & "vbtocs\out_" & Me.Id
        Dim txt As String = ""
        ' MyType is upper-cased, so "Library" in any casing gives ".dll"; every other value,
        ' including an empty one, gives ".exe".
        Select Case Me.MyType.ToUpper
            Case "LIBRARY"
                txt = ".dll"
            Case Else
                txt = ".exe"

        End Select
        result = result & txt
        Return result

    End Function

    ''' <summary>
    ''' Returns once the worker thread has started, so the XML files may still be being written when
    ''' it returns.
    ''' </summary>
    Public Sub ExportConversionResults()
        If ApplicationSettings.LogDiagnostics Then
            WriteDiagnosticLine("Project", "ExportConversionResults")
        End If
        ' Join blocks the caller until an earlier export from this instance finishes, so two
        ' exports held in this field never overlap.
        If _ExportConversionResultsThread IsNot Nothing Then
            _ExportConversionResultsThread.Join()
        End If
        ' The field is replaced with the new thread, which the next call will wait on.
        _ExportConversionResultsThread = New Thread(AddressOf _ExportConversionResults)

        _ExportConversionResultsThread.Start()
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and writes the project, file, problem, error and note exports in
    ''' that fixed order, each to the XML file that XmlFileName builds from Id and a suffix.
    ''' </summary>
    Private Sub _ExportConversionResults()

        Me.ExportProjectData()
        Me.ExportFiles()
        Me.ExportProblems()
        Me.ExportErrors()
        Me.ExportNotes()


    End Sub
    Private Sub ExportProjectData()
        ' Selects the single project row for this Id, with the target names and VSVersion.
        Dim sql As String = "SELECT NameWithoutDirectory, Name, ProjectStatusId, TargetDirectory, TargetProjectName, TargetFileName, VSVersion " &
            "from project " &
            "where Id=" & Me.Id

        ExecSqltoXml(sql, XmlFileName(Me.Id, "project"), ExportXmlConnection)

    End Sub
    Private Sub ExportFiles()
        ' Joins files to this project through projectfile and keeps only files whose action is
        ' 'Convert', ordered by full Name.
        Dim sql As String = "select f.Id, Name, NameWithoutDirectory, VBLinesOfCode, CSLinesOfCode, CSLinesInError, PctAccurate, Notes, Problems, Errors " &
            "from [file] f, projectfile pf " &
            "where f.id = pf.fileid and pf.projectid = " & Me.Id & " and f.action='Convert' " &
            "order by Name"

        ExecSqltoXml(sql, XmlFileName(Me.Id, "files"), ExportXmlConnection)
    End Sub

    Private Sub ExportProblems()
        ' Each problem is joined to its type and its type's severity, and the aliases name the
        ' result columns. Rows are ordered by severity Id, then file name, then line number.
        Dim sql As String = "SELECT Problem.Id, ProblemSeverity.ImageIndex, ProblemSeverity.Description AS Severity, " &
            "ProblemType.ShortDescription AS Description, [File].NameWithoutDirectory AS [File], " &
            "Problem.LineNumber AS Line, Problem.Line AS [LineText], Problem.LongDescription AS [CompleteDescription], [File].Name, [File].Id as FileId, Problem.Worked as Worked " &
            "FROM [File], Problem, ProblemSeverity, ProblemType " &
            "WHERE Problem.ProjectId = " & Me.Id & " And [File].Id = Problem.FileId And ProblemType.Id = Problem.ProblemTypeId And " &
            "ProblemSeverity.Id = ProblemType.ProblemSeverityId " &
            "ORDER BY ProblemSeverity.Id, [File].NameWithoutDirectory, Problem.LineNumber"

        ExecSqltoXml(sql, XmlFileName(Me.Id, "problems"), ExportXmlConnection)
    End Sub

    Private Sub ExportErrors()
        ' Only errors whose passnbr equals the project's finalpassnbr are kept, so errors from
        ' earlier compile passes are left out. Rows are ordered by severity, error code, file and
        ' C# line.
        Dim sql As String = "SELECT c.Id, cs.Description AS Severity, ct.errorcode AS [Error Nbr], c.filename AS [File], c.ErrorText AS [Error Message], " &
            "c.LineNbr AS [C# Line Nbr], c.BeforeLineText AS [C# Line Text], c.VBLineNbr AS [VB Line Nbr], c.vblinetext AS [VB Line Text], " &
            "f.Name, f.Id as FileId, c.Worked as Worked " &
            "FROM [File] AS f, CompilerError AS c, CompilerErrorType AS ct, CompilerErrorSeverity AS cs, project AS p " &
            "WHERE c.ProjectId = " & Me.Id & " And f.Id = c.FileId And ct.Id = c.compilererrortypeid And cs.Id = ct.compilererrorseverityid And " &
            "p.id = c.projectid And c.passnbr = p.finalpassnbr " &
            "ORDER BY cs.id, ct.errorcode, f.namewithoutdirectory, c.LineNbr"
        ExecSqltoXml(sql, XmlFileName(Me.Id, "errors"), ExportXmlConnection)
    End Sub
    Private Sub ExportNotes()
        ' Notes are joined to their type and severity, and carry both the C# and VB line numbers
        ' and text. Rows are ordered by severity, file name, then C# line number.
        Dim sql As String = "SELECT n.Id, ns.Description as Severity, nt.ShortDescription, f.NameWithoutDirectory AS [File], " &
            "n.LineNbr AS [C# Line Nbr], n.AfterLineText AS [C# Line After], " &
            "n.VBLineNbr AS [VB Line Nbr], n.vblinetext AS [VB Line Text], " &
            "nt.LongDescription, f.Name, f.Id as FileId, n.Worked as Worked " &
            "FROM [File] AS f, ConversionNote AS n, ConversionNoteType AS nt, ConversionNoteSeverity AS ns  " &
            "WHERE n.ProjectId = " & Me.Id & " And f.Id = n.FileId And nt.Id = n.conversionnotetypeid And " &
            "ns.Id = nt.conversionnoteseverityid " &
            "ORDER BY ns.id, f.namewithoutdirectory, n.LineNbr"
        ExecSqltoXml(sql, XmlFileName(Me.Id, "notes"), ExportXmlConnection)
    End Sub

End Class
