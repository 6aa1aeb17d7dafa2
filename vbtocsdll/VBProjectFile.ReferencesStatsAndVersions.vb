' Reads and filters project-file lines, checks a project for conversion problems and reports
' statistics, and answers questions about its Visual Studio version. StartOfReferences and
' EndOfReferences detect reference blocks in both the VS2003 layout and the MSBuild layout, so
' VisualStudioVersion, which SetVisualStudioVersion sets, must be known before lines are scanned.
' FindVBCodeProblems is the entry point for checking: it parses, clears the problems stored for
' this project Id, runs InsertVBCodeProblems at project level and then for each file, saves
' progress weights, and waits for the export thread. The counting members either walk VbFiles in
' memory or read stored totals by project Id.
Imports System.IO

Partial Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' For MSBuild-style files, a reference block starts at an &lt;ItemGroup&gt; line only when the
    ''' next line is a Reference, COMReference or ProjectReference element, so item groups holding
    ''' other items are not taken as references. For VS2003 the &lt;References&gt; line alone marks
    ''' the start. If the &lt;ItemGroup&gt; is the last line, lines(i + 1) throws, and the Catch
    ''' reports it and returns False.
    ''' </summary>
    Private Function StartOfReferences(lines As ArrayList, i As Integer) As Boolean
        Try
            Dim s As String = CStr(lines(i))
            If IsNotVS2003() Then
                If StripWhitespace(s) = "<ItemGroup>" AndAlso _
                        (StripWhitespace(CStr(lines(i + 1))) Like ("<Reference *") OrElse _
                        StripWhitespace(CStr(lines(i + 1))) Like ("<COMReference *") OrElse _
                        StripWhitespace(CStr(lines(i + 1))) Like ("<ProjectReference *")) Then
                    Return True
                End If
            ElseIf StripWhitespace(s) = "<References>" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors StartOfReferences: in the MSBuild layout any &lt;/ItemGroup&gt; closes the block,
    ''' and in VS2003 only &lt;/References&gt; does.
    ''' </summary>
    Private Function EndOfReferences(l As String) As Boolean
        Try
            If IsNotVS2003() Then
                If StripWhitespace(l) = "</ItemGroup>" Then Return True
            ElseIf StripWhitespace(l) = "</References>" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only references flagged ManuallyAdded or IsProjectReference are written, each as its own
    ''' line of ToTargetLanguage output; UWP projects get none from here.
    ''' </summary>
    Private Sub WriteManuallyAddedAndProjectReferences(sw As System.IO.StreamWriter)
        Try
            If IsUWPProject() Then Exit Sub
            For Each r In References.Contents
                If r.ManuallyAdded OrElse r.IsProjectReference Then
                    sw.WriteLine(r.ToTargetLanguage(""))
                End If
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first space-separated token of the trimmed line, so `OutputType = "Library"`
    ''' yields "OutputType". An empty or all-blank line yields "".
    ''' </summary>
    Private Function ProjectFileLineName(line As String) As String
        Try
            If Trim(line).Length = 0 Then Return ""
            Return Split(Trim(line), " ")(0)
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Takes the last space-separated token and removes every double quote, so `OutputType =
    ''' "Library"` yields Library.
    ''' </summary>
    Private Function ProjectFileLineValue(line As String) As String
        Try
            If Trim(line).Length = 0 Then Return ""
            Dim strs() As String = Split(Trim(line), " ")
            Return Replace(strs(UBound(strs)), """", "")
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns False for lines that are dropped from the target project file. The line is trimmed
    ''' and upper-cased first, so every test is case-insensitive. The startup object is dropped only
    ''' when one is set and OutputType is exactly "Library". Exceptions return True, so a line is
    ''' kept rather than lost.
    ''' </summary>
    Private Function ShouldIncludeProjectFileLineInTarget(line As String) As Boolean
        Dim strParts() As String
        Dim first As String

        Try
            Dim s As String = Trim(line.ToUpper())

            If s = "<TREATWARNINGSASERRORS>TRUE</TREATWARNINGSASERRORS>" Then Return False
            If s Like "<STARTUPOBJECT>*" AndAlso StartupObject <> "" AndAlso OutputType = "Library" Then Return False

            ' Do not include language version as VB files are not being converted
            If s Like "<LANGVERSION>*" Then Return False

            ' The Select tests the first space-separated token. This covers VS2003 lines such as
            ' `OptionStrict = "On"` (token OPTIONSTRICT) and MSBuild element openings such as
            ' `<Import Include=...>` (token <IMPORT).
            strParts = Split(s, " ")
            If UBound(strParts) < 0 Then Return True
            first = strParts(0)
            Select Case first
                Case "ASSEMBLYORIGINATORKEYFILE" : Return False
                Case "ASSEMBLYORIGINATORKEYMODE" : Return False
                Case "DEFINEDEBUG" : Return False
                Case "DEFINETRACE" : Return False
                Case "OPTIONCOMPARE" : Return False
                Case "OPTIONEXPLICIT" : Return False
                Case "OPTIONSTRICT" : Return False
                Case "<IMPORTS>" : Return False
                Case "<IMPORT" : Return False
                Case "</IMPORTS>" : Return False
                ' A </NoWarn> closing tag on its own line is kept only when
                ' SupressMissingXmlComments is on.
                Case "</NOWARN>"
                    If ApplicationSettings.SupressMissingXmlComments Then
                        Return True
                    End If
                    Return False

                Case Else
                    ' A one-token NoWarn line such as "<NoWarn>42016</NoWarn>" becomes
                    ' "<NOWARN>42016</NOWARN>" and matches "<NOWARN>*". It is dropped when the
                    ' setting is off and kept when it is on.
                    If Not ApplicationSettings.SupressMissingXmlComments AndAlso strParts(0).Trim Like "<NOWARN>*" Then
                        Return False
                    Else
                        Return True
                    End If
            End Select
        Catch ex As Exception
            HandleException(Me, ex)
            Return True
        End Try
    End Function

    Public Overrides Function ToString() As String
        Return FileName
    End Function

    ''' <summary>
    ''' Sums TargetLines.ContentsCount over every file. On an exception it returns the partial sum
    ''' reached so far.
    ''' </summary>
    Public Function NbrTargetLines() As Integer
        Dim totalNbrLines As Integer = 0
        Try
            For Each sourceFile As VBFile In VbFiles.Values
                totalNbrLines += sourceFile.TargetLines.ContentsCount()
            Next
            Return totalNbrLines
        Catch ex As Exception
            HandleException(ex)
            Return totalNbrLines
        End Try
    End Function

    ''' <summary>
    ''' Do not count a syntax error line twice if it has two errors
    ''' </summary>
    Public Function NbrTargetLinesInError(Optional ignoreWarnings As Boolean = False) As Integer
        Try
            Dim nbrLines As Integer
            Dim prevCompilerErrorLine As Integer
            nbrLines = 0
            For Each sourceFile As VBFile In VbFiles.Values
                prevCompilerErrorLine = -1
                For Each vbCompilerError As CSharpCompilerError In sourceFile.CompilerErrors.Contents
                    If vbCompilerError.CompilerError.Line <> prevCompilerErrorLine AndAlso _
                            Not (ignoreWarnings And vbCompilerError.CompilerError.IsWarning) Then
                        nbrLines += 1
                        prevCompilerErrorLine = vbCompilerError.CompilerError.Line
                    End If
                Next
            Next
            Return nbrLines
        Catch ex As Exception
            HandleException(Me, ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Tries each configuration in ProjectConfigs order and returns the first built file that
    ''' exists, or "" if none does. OutputPath is joined directly to AssemblyName, so for Directory
    ''' "C:\Proj", OutputPath "bin\Debug\" and AssemblyName "Lib" the probe is
    ''' "C:\Proj\bin\Debug\Lib.dll". Only a .dll name is probed.
    ''' </summary>
    Public Function OutputFileName() As String
        Try
            Dim outputName As String
            For Each config As ProjectConfig In ProjectConfigs
                outputName = Directory & "\" & config.OutputPath & AssemblyName & ".dll"
                If File.Exists(outputName) Then
                    Return outputName
                End If
            Next
            Return ""
        Catch ex As Exception
            HandleException(Me, ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Removes the project directory and the separator after it. Mid is 1-based, so for Directory
    ''' "C:\Proj" (length 7) Mid starts at 9 and "C:\Proj\bin\Debug\Lib.dll" becomes
    ''' "bin\Debug\Lib.dll".
    ''' </summary>
    Public Function RelativeOutputFileName() As String
        Dim directoryLen As Integer
        Dim result As String
        result = OutputFileName()
        If result = "" Then Return ""
        directoryLen = Directory.Length
        If result.Length > directoryLen + 1 Then
            result = Mid(result, directoryLen + 2)
            Return result
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' Runs project checks in one progress task and per-file checks in the next. A missing file or
    ''' an invalid project records a single problem and skips everything else. In that case the
    ''' final EndTask closes the only task opened; otherwise it closes the per-file task.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        Dim nbrVBFiles As Integer
        Dim compiler As TargetLanguageCompiler

        Try
            PctDoneComputer.StartNextTask()
            MyBase.InsertVBCodeProblems()
            ' must be called after LineTokens are available
            RaiseConversionEvent(ModCommon.ConversionEventType.CheckingProject, Nothing, Nothing, "Checking Project")
            If Not File.Exists(FileName) Then
                InsertProjectProblem(Me, ModCommon.ProblemTypes.Project_File_Not_Found, "")
            ElseIf Not IsProjectFileValid Then
                Call InsertProjectProblem(Me, ProblemTypes.Invalid_Project_File, "")
            Else
                If Not OptionExplicit Then
                    InsertProjectProblem(Me, ProblemTypes.Project_Option_Explicit_Off, SubstituteLongDescription(ProblemTypes.Project_Option_Explicit_Off, Me.FileNameWithoutDirectory))
                End If
                If Not OptionStrict Then
                    InsertProjectProblem(Me, ProblemTypes.Project_Option_Strict_Off, SubstituteLongDescription(ProblemTypes.Project_Option_Strict_Off, Me.FileNameWithoutDirectory))
                End If
                If VbFiles.Count = 0 Then
                    InsertProjectProblem(Me, ProblemTypes.No_VB_Files_in_Project, "")
                End If
                RaiseConversionEvent(ModCommon.ConversionEventType.CheckingAssemblies, Nothing, Nothing, "Checking Assemblies")
                ' Assembly resolution is checked only for multi-project conversions and only when
                ' ExcludeAssemblyTesting is off. Generating compiler parameters fills
                ' UnfoundAssemblies, and each one becomes a Missing_Assembly problem.
                If MultiProjectConversion AndAlso Not ApplicationSettings.ExcludeAssemblyTesting Then
                    compiler = New TargetLanguageCompiler(Me)
                    compiler.GenerateCompilerParameters()
                    For Each assemblyRef As AssemblyReference In compiler.UnfoundAssemblies
                        InsertProjectProblem(Me, ModCommon.ProblemTypes.Missing_Assembly, SubstituteLongDescription(ProblemTypes.Missing_Assembly, assemblyRef.Name))
                    Next
                End If
                PctDoneComputer.EndTask()
                PctDoneComputer.StartNextTask()
                nbrVBFiles = 0
                For Each sourceFile As VBFile In VbFiles.Values
                    ' Files matching *.g.i.vb are neither checked nor counted. Progress is
                    ' reported before each file as files done out of VbFiles.Count.
                    If Not sourceFile.FileName Like "*.g.i.vb" Then
                        RaiseConversionEvent(ModCommon.ConversionEventType.CheckingFile, Nothing, Nothing, sourceFile.FileNameWithoutDirectory)
                        PctDoneComputer.SetCurrentTaskPctDone(nbrVBFiles, VbFiles.Count)
                        sourceFile.InsertVBCodeProblems()
                        nbrVBFiles += 1
                    End If
                Next
            End If
            PctDoneComputer.EndTask()
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    Public Sub FindVBCodeProblems()
        Try
            ' The order matters. Progress tracking and Parse come first, then stored problems,
            ' notes and compiler errors for this Id are cleared (one combined call on SQL Server,
            ' three calls otherwise) so the new check does not mix with old records. Join blocks
            ' until the export thread finishes, so DoneChecking is raised only after export.
            PctDoneComputer = New ProjectPctDoneComputer(Me, "codeprob.txt")
            Parse()

            RaiseConversionEvent(ModCommon.ConversionEventType.StartChecking, Nothing, Nothing, "")
            If ApplicationSettings.IsSqlServer Then
                DeleteProblemsNotesErrors(Me.Id)
            Else
                DeleteProblems(Me.Id)
                DeleteNotes(Me.Id)
                DeleteCompilerErrors(Me.Id)
            End If
            InsertVBCodeProblems()
            PctDoneComputer.SaveNewTaskWeights()
            ' Critical problems found by this run lower the stored status to partially converted;
            ' otherwise the status is left unchanged.
            If HasCriticalProblems(Me.Id) Then
                Me.UpdateProjectStatus(ModCommon.ProjectStatus.yPartiallyConverted)
            End If
            ExportConversionResults()
            _ExportConversionResultsThread.Join()
            RaiseConversionEvent(ModCommon.ConversionEventType.DoneChecking, Nothing, Nothing, "")
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Concatenates every file's ResolutionErrors into a new list, so changing the result does not
    ''' alter the per-file lists' membership.
    ''' </summary>
    Public Function ResolutionErrors() As ArrayList
        Dim resolutionErrorsList As New ArrayList
        Dim vbFileEnum As IDictionaryEnumerator = VbFiles.GetEnumerator()
        Dim sourceFile As VBFile
        While vbFileEnum.MoveNext
            sourceFile = CType(vbFileEnum.Value, VBFile)
            resolutionErrorsList.AddRange(sourceFile.ResolutionErrors)
        End While
        Return resolutionErrorsList
    End Function

    ''' <summary>
    ''' These totals are read from stored records by project Id, so they reflect what the last check
    ''' saved.
    ''' </summary>
    Public Function NbrCompilerErrors() As Integer
        Return GetNbrCompilerErrors(Me.Id)
    End Function

    Public Function NbrNotes() As Integer
        Return GetNbrNotes(Me.Id)
    End Function

    Public Function NbrProblems() As Integer
        Return GetNbrProblems(Me.Id)
    End Function

    ''' <summary>
    ''' Linear scan over VbFiles; returns Nothing when no file has the given Id.
    ''' </summary>
    Public Function FileForId(fileId As Integer) As VBFile
        Dim vbf As VBFile
        For Each vbf In VbFiles.Values
            If vbf.Id = fileId Then
                Return vbf
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The stored target directory is used only when the override flag is set; otherwise the
    ''' default is built from the project Directory. A trailing separator is then added if missing,
    ''' so "C:\Out" becomes "C:\Out\". That change already differs from the stored targetDir, so the
    ''' update is written. The update runs only when one of the three stored values differs.
    ''' </summary>
    Private Sub UpdateProjectTargetProjectName()
        Dim storedFileName, targetDir, targetFileNameOnly As String
        Dim overrideTargetDirectory As Boolean

        storedFileName = ""
        targetDir = ""
        targetFileNameOnly = ""
        overrideTargetDirectory = False

        GetProjectTargetNames(Id, storedFileName, targetDir, targetFileNameOnly, overrideTargetDirectory)
        Me.OverrideTargetFolder = overrideTargetDirectory

        If overrideTargetDirectory Then
            Me.TargetDirectory = targetDir
        Else
            Me.TargetDirectory = BuildDefaultTargetDirectory(Directory)
        End If

        If Right(Me.TargetDirectory, 1) <> "\" AndAlso Right(Me.TargetDirectory, 1) <> "/" Then
            Me.TargetDirectory &= "\"
        End If

        If storedFileName <> (Me.TargetDirectory & Me.TargetFileName) OrElse targetDir <> Me.TargetDirectory OrElse targetFileNameOnly <> Me.TargetFileName Then
            UpdateProjectTargetNames(Me.Id, Me.TargetDirectory & Me.TargetFileName, Me.TargetDirectory, Me.TargetFileName)
        End If
    End Sub

    Public Sub UpdateProjectConversionStats(elapsedTime As Double)
        Call ModOleDb.UpdateProjectConversionStats(Me.Id, elapsedTime)
    End Sub

    Public Function ProjectStatus() As ModCommon.ProjectStatus
        Return GetProjectStatus(Me.Id)
    End Function

    ''' <summary>
    ''' Case-insensitive substring search limited to the first three lines (indexes 0 to 2), because
    ''' the loop exits after i = 2. Returns False before lines are loaded.
    ''' </summary>
    Private Function SearchLinesFor(s As String) As Boolean
        Dim i As Integer
        Dim ucs As String

        Try
            If m_Lines Is Nothing Then Return False
            ucs = s.ToUpper()
            For i = 0 To LinesCount() - 1
                If Me.Item(i).ToUpper.Contains(ucs) Then Return True
                If i = 2 Then Exit For
            Next
            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The stored version only ever rises: stored VS2008 with a VS2015 file is updated to VS2015,
    ''' while stored VS2015 with a VS2008 file stays VS2015. An Undetermined file version never
    ''' replaces the stored one. The comparison treats the enum's numeric order as release order, as
    ''' the OrGreater predicates below also do.
    ''' </summary>
    Private Sub SetVisualStudioVersion()
        Dim fileVersion As VisualStudioVersionEnum
        Dim storedVersion As VisualStudioVersionEnum
        Dim versionString As String = ""
        Dim projectName As String = ""
        Try
            fileVersion = ProjectFileVersion(FileName)
            GetProjectNameVersion(Id, projectName, versionString)
            storedVersion = ModCommon.VisualStudioVersionFromString(versionString)
            If fileVersion > storedVersion AndAlso fileVersion <> VisualStudioVersionEnum.Undetermined Then
                storedVersion = fileVersion
                UpdateProjectVisualStudioVersion(Id, storedVersion)
            End If
            VisualStudioVersion = storedVersion
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every predicate here reads VisualStudioVersion, so each answers from whatever
    ''' SetVisualStudioVersion last assigned. The "OrGreater" forms rely on the enum order, and the
    ''' plain forms test for one exact value.
    ''' </summary>
    Public Function IsVS2003() As Boolean
        Return VisualStudioVersion = ModCommon.VisualStudioVersionEnum.VS2003
    End Function
    Public Function IsVS2005() As Boolean
        Return VisualStudioVersion = ModCommon.VisualStudioVersionEnum.VS2005
    End Function
    Public Function IsVS2005OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2005
    End Function
    Public Function IsVS2008() As Boolean
        Return VisualStudioVersion = ModCommon.VisualStudioVersionEnum.VS2008
    End Function
    Public Function IsVS2008OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2008
    End Function
    Public Function IsVS2010OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2010
    End Function
    Public Function IsLessThanVS2010() As Boolean
        Return VisualStudioVersion < ModCommon.VisualStudioVersionEnum.VS2010
    End Function
    Public Function IsVS2012OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2012
    End Function
    Public Function IsVS2013OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2013
    End Function
    Public Function IsVS2015OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2015
    End Function
    Public Function IsVS2015() As Boolean
        Return VisualStudioVersion = ModCommon.VisualStudioVersionEnum.VS2015
    End Function
    Public Function IsVS2017OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2017
    End Function
    Public Function IsVS2017() As Boolean
        Return VisualStudioVersion = ModCommon.VisualStudioVersionEnum.VS2017
    End Function
    Public Function IsVS2019OrGreater() As Boolean
        Return VisualStudioVersion >= ModCommon.VisualStudioVersionEnum.VS2019
    End Function
    Public Function IsVS2019() As Boolean
        Return VisualStudioVersion = ModCommon.VisualStudioVersionEnum.VS2019
    End Function

    ''' <summary>
    ''' StartOfReferences and EndOfReferences use this to choose between the MSBuild and VS2003
    ''' layouts.
    ''' </summary>
    Public Function IsNotVS2003() As Boolean
        Return VisualStudioVersion <> ModCommon.VisualStudioVersionEnum.VS2003
    End Function

    ''' <summary>
    ''' Names are matched case-insensitively. Only the first matching class across all files is
    ''' flagged, and then both loops stop; an unknown name changes nothing.
    ''' </summary>
    Public Sub MarkFormAsNeedingDefaultInstance(formName As String)
        Dim sourceFile As VBFile
        Dim found As Boolean

        For Each sourceFile In Me.VbFiles.Values
            found = False
            For Each formClassLine As ClassLine In sourceFile.ClassLines.Contents
                If formClassLine.Name.Value.ToUpper() = formName.ToUpper() Then
                    formClassLine.NeedsDefaultInstance = True
                    found = True
                    Exit For
                End If
            Next
            If found Then Exit For
        Next
    End Sub

    ''' <summary>
    ''' Matches any file whose full path contains a backslash-delimited "Web References" folder, in
    ''' any letter case.
    ''' </summary>
    Public Function WebReferenceVBFiles() As ArrayList
        Dim webReferenceFiles As New ArrayList

        For Each sourceFile As VBFile In Me.VbFiles.Values
            If sourceFile.FileName.ToUpper() Like "*\WEB REFERENCES\*" Then
                webReferenceFiles.Add(sourceFile)
            End If
        Next
        Return webReferenceFiles
    End Function

    ''' <summary>
    ''' Adds to the caller's counters instead of resetting them, so callers either start from zero
    ''' or accumulate across calls. A line counts as blank first, then as a comment, and otherwise
    ''' as code.
    ''' </summary>
    Public Sub CountLinesOfCode(ByRef comments As Integer, ByRef whiteSpace As Integer, ByRef code As Integer)
        Try
            For Each sourceFile As VBFile In Me.VbFiles.Values
                For Each sourceLine As LogicalLine In sourceFile.AllLogicalLines.Contents
                    If sourceLine.IsBlankLine() Then
                        whiteSpace += 1
                    ElseIf sourceLine.IsCommentLine() Then
                        comments += 1
                    Else
                        code += 1
                    End If
                Next
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first file named AssemblyInfo.vb (any case) is read. For each attribute line, the
    ''' key is the first identifier-reference token, upper-cased. The value is the first string
    ''' token after the key, trimmed and cut to 1000 characters. Lines without such a string add
    ''' nothing, and a repeated key keeps its first value.
    ''' </summary>
    Public Function GetAssemblyInfoFields() As Hashtable
        Dim key As String
        Dim value As String
        Dim result As New Hashtable
        Try
            For Each sourceFile As VBFile In Me.VbFiles.Values
                If sourceFile.FileNameWithoutDirectory.ToUpper() = "ASSEMBLYINFO.VB" Then
                    For Each attribLine As AttributeLine In sourceFile.AllAttributeLines.Contents
                        key = ""
                        value = ""
                        For Each attributeToken As Token In attribLine.Tokens.Contents
                            If attributeToken.IsIdentifierReferenceToken() AndAlso key = "" Then
                                key = attributeToken.Value.ToUpper
                            ElseIf attributeToken.IsStringToken AndAlso value = "" AndAlso key <> "" Then
                                value = Trim(attributeToken.Value)
                                If value.Length > 1000 Then value = Left(value, 1000)
                                If result.ContainsKey(key) Then
                                    Exit For
                                End If
                                result.Add(key, value)
                                Exit For
                            End If
                        Next
                    Next
                    Exit For
                End If
            Next
            Return result
        Catch ex As Exception
            HandleException(ex)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' The version test reads CurrentProject, while the Metro test reads this project's
    ''' ProjectTypeGuids. Null guid entries are skipped.
    ''' </summary>
    Public Function IsMetroProject() As Boolean
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2012OrGreater AndAlso Me.ProjectTypeGuids IsNot Nothing Then
            For Each ptg As ProjectTypeGuid In Me.ProjectTypeGuids
                If ptg IsNot Nothing AndAlso ptg.IsMetro Then Return True
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Any non-null guid marked IsWPF is enough, with no version condition; a project with no guid
    ''' list returns False.
    ''' </summary>
    Public Function IsWPFProject() As Boolean
        If Me.ProjectTypeGuids Is Nothing Then Return False
        For Each ptg As ProjectTypeGuid In Me.ProjectTypeGuids
            If ptg IsNot Nothing AndAlso ptg.IsWPF Then Return True
        Next
        Return False
    End Function


End Class
