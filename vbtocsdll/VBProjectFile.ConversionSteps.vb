' Runs one project's conversion as a fixed pipeline. DoConversion resets shared lookup tables and
' caches, parses, then runs a series of project-wide passes that annotate the parsed lines, tokens
' and terms before ConvertToTargetLanguage produces output. Most passes walk VBFiles and hand the
' work to per-file or per-routine methods. Several passes consume project-level work lists
' (AddressOfTokens, PropertyLines, HandlesClauseTokens) and replace them with empty ArrayLists
' when they finish. Many passes are gated on the Visual Studio level CurrentProject reports, and
' copying of non-VB files runs on a worker thread alongside the passes.
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports System.CodeDom.Compiler

Partial Public Class VBProjectFile
    Inherits VBFileObject

    ''' <summary>
    ''' Pass order matters. For example, ProcessDelegateImpliedArguments runs after
    ''' ProcessHandlesClauses, and both write SubLine.ImpliedArguments, so for a sub that is both a
    ''' Handles target and an AddressOf target the AddressOf value is the one kept. Passes that
    ''' catch their own exceptions report them and let later passes run. An exception from a pass
    ''' that has no Try ends the whole conversion in the outer Catch.
    ''' </summary>
    Public Sub DoConversion()

        Try
            ' Diagnostics are set up before any pass calls WriteDiagnosticLine.
            InitializeDiagnostics()

            If IsVS2003() Then
                ModCDll.SetIsVS2003(1)
            End If


            ' Start first times initialization only. It is reset after Parse, and parse time is
            ' added back later from m_ParseTime.
            Dim Start As DateTime = Microsoft.VisualBasic.Now

            ' These tables and caches are reached through the type names rather than an instance,
            ' so they are cleared here before each project is parsed.
            LanguageCompilerAbstract.AddInteropReferences = True
            TermCollection.TermArray = New Hashtable
            TokenCollection.InitializeBuiltInKeywords()

            ExternalType.ClearCache()
            ExternalMemberInfo.ClearCache()


 
            IdentifierReferenceToken.TermImport = New collections.Hashtable
            IdentifierReferenceToken.TermImportRejects = New collections.Hashtable

            ' The weights file name is handed to the progress computer. ProcessHandlesClauses
            ' later advances it with StartNextTask and SetCurrentTaskPctDone, and the new weights
            ' are saved after conversion.
            PctDoneComputer = New ProjectPctDoneComputer(Me, "prjweights.txt")


            Dim InitializeDuration As TimeSpan = Microsoft.VisualBasic.Now.Subtract(Start)

            Parse()

            Start = Microsoft.VisualBasic.Now

            ' The line count is only known after Parse, so this check comes here. Exit Sub leaves
            ' before any directory is created, before the copy thread starts and before the
            ' diagnostics file is closed.
            If Me.TotalLines > TrialLines AndAlso IsTrialVersion Then
                RaiseConversionEvent(ConversionEventType.TrialLimitExceeded, vbNullString, Nothing, "Trial Limit Exceeded")
                UpdateProjectStatus(ProjectStatus.Trial_Limit_Exceeded)
                Exit Sub
            End If

            ' A snippet is converted in memory and has no target directory.
            If Not IsVBScriptProject() Then
                CreateTargetDirectory()
                CreatePropertiesDirectory()
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then CreateGFileDirectory()
            End If
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "CopyNonVBFiles")
            ' Copying of non-VB files overlaps with all the analysis passes below. It is joined
            ' before the target code is generated.
            Dim copyThread As New Thread(AddressOf Me.CopyNonVBFiles)
            copyThread.Start()
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then ParseLinqQueryExpressions()
            ResolveIdentifiers()

            ' This step needs resolved identifiers, so it comes after ResolveIdentifiers.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then SetInferredVariableTypes()

            ProcessHandlesClauses()
            SetGenerateReturnVariable()

            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then ProcessDelegateImpliedArguments()

            ProcessMethodOverrides()

            DetermineWhichSelectsConvertToIf()
            AddExitSelectLinesToCaseBlocks()
            AddLabelsForExitAndContinueLines()
            MarkDeadCode()


            ProcessFormsDefaultInstance()
            ' The project-level identifier reference table is released once the forms
            ' default-instance pass has used it.
            m_IdentifierReferenceTokens = Nothing
            RenameDuplicateCaseVariables()
            RenameExceptionsDefinedOutsideOfCatch()
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then SetPartialKeywordOnPartialClasses()
            AddFormsReferenceForMsgBoxConversions()
            AssociateGotosAndLabels()
            ProcessOnErrorGotoLines()
            ProcessParameterizedProperties()
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() Then ProcessImplicitlyDefinedLambdaExpressions()
            RenameInterfaceRoutineNameConflicts()

            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater() Then
                ScanForTuples()
            End If

            ' Marks that every annotation pass has run and only output generation remains.
            DoneWithPreConversionSteps = True

            ' Waits for non-VB file copying to finish before generating output and recording the
            ' project status.
            copyThread.Join()

            ConvertToTargetLanguage()

            If Not IsVBScriptProject() Then

                Dim ProjectStatusId As ProjectStatus

                ' The status depends only on the compiler error count: zero gives
                ' Converted_Successfully, and any other value gives Converted_With_Errors.
                If NbrCompilerErrors() = 0 Then
                    ProjectStatusId = ProjectStatus.Converted_Successfully
                Else
                    ProjectStatusId = ProjectStatus.Converted_With_Errors
                End If
                UpdateProjectStatus(ProjectStatusId)

                PctDoneComputer.SaveNewTaskWeights()


                ' Total time is the time since the post-parse reset, plus initialization time,
                ' plus parse time. For example, 30 s after parsing plus 2 s of setup plus 10 s of
                ' parsing gives 42 s.
                Dim ExportDuration As TimeSpan = New TimeSpan(Microsoft.VisualBasic.Now.Ticks() - Start.Ticks)
                ExportDuration = ExportDuration.Add(InitializeDuration)
                ExportDuration = ExportDuration.Add(m_ParseTime)
                UpdateProjectConversionStats(ExportDuration.TotalSeconds)
                Me.ElapsedTime = ExportDuration.TotalSeconds
                ' The lifetime line counters add this project's source lines and generated lines.
                ApplicationSettings.CumulativeVBLines = ApplicationSettings.CumulativeVBLines + NbrPhysicalLines()
                ApplicationSettings.CumulativeCSLines = ApplicationSettings.CumulativeCSLines + NbrTargetLines()

                tracker.Converted(Me)
                ExportConversionResults()

                RaiseConversionEvent(ConversionEventType.ConversionDone, vbNullString, Nothing, "Conversion Done")
            End If
            ' Waits for the export worker, if one was started, before the diagnostics file is
            ' closed. This runs for VBScript projects too.
            If _ExportConversionResultsThread IsNot Nothing Then
                _ExportConversionResultsThread.Join()
            End If
            If ApplicationSettings.LogDiagnostics Then
                WriteDiagnosticLine("Project", "Conversion Done")
                CloseDiagnosticsFile()
            End If
        Catch ex As Exception
            HandleException(Me, ex)
        End Try


    End Sub
    ''' <summary>
    ''' Has no Try of its own, so a failure in any file reaches DoConversion's Catch and ends the
    ''' conversion.
    ''' </summary>
    Private Sub SetGenerateReturnVariable()

        For Each VBFile As VBFile In VBFiles.Values
            VBFile.SetGenerateReturnVariable()
        Next
    End Sub

    ''' <summary>
    ''' Calls SetInferredType on every variable definition flagged IsInferredType, across all
    ''' declaration lines in all files. A missing file, line collection, line, definition list or
    ''' definition is skipped rather than treated as an error.
    ''' </summary>
    Private Sub SetInferredVariableTypes()
        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "SetInferredVariableTypes")
            If VbFiles Is Nothing Then Exit Sub

            For Each VBFile As VBFile In VBFiles.Values


                If VBFile Is Nothing Then
                    Continue For
                End If

                Dim LogicalLines As LogicalLineCollection = VBFile.AllLogicalLines

                If LogicalLines Is Nothing OrElse LogicalLines.Contents Is Nothing Then
                    Continue For
                End If

                For Each LogicalLine As LogicalLine In LogicalLines.Contents

                    If LogicalLine Is Nothing Then
                        Continue For
                    End If

                    If Not LogicalLine.IsVariableDeclarationLine() Then
                        Continue For
                    End If

                    ' The implicit narrowing to VariableDeclarationLine depends on the
                    ' IsVariableDeclarationLine check just above.
                    Dim varLine As VariableDeclarationLine = LogicalLine

                    If varLine.Definitions Is Nothing OrElse varLine.Definitions.Contents Is Nothing Then
                        Continue For
                    End If

                    For Each vd As VariableDefinition In varLine.Definitions.Contents


                        If vd Is Nothing OrElse vd.IsInferredType = False Then
                            Continue For
                        End If

                        vd.SetInferredType()

                    Next vd

                Next LogicalLine

            Next VBFile

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' For each AddressOf whose next token resolves to a sub declared with no parameters, copies
    ''' the AddressOf token's implied arguments onto that sub's line. For example, with AddressOf
    ''' Foo and Sub Foo(), Foo's line receives the implied arguments. Subs that declare parameters
    ''' keep their own.
    ''' </summary>
    Private Sub ProcessDelegateImpliedArguments()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessDelegateImpliedArguments")
            For Each Token As AddressOfToken In AddressOfTokens
                Dim NextToken As Token = Token.NextLogicalToken

                If NextToken IsNot Nothing AndAlso NextToken.IsIdentifierReferenceToken Then
                    Dim Definition As IIdentifierDefinition = CType(NextToken, IdentifierReferenceToken).Definition
                    If Definition IsNot Nothing AndAlso Definition.IsSubNameToken AndAlso CType(Definition, SubNameToken).Arguments.ContentsCount = 0 Then
                        CType(Definition.LogicalLine, SubLine).ImpliedArguments = Token.ImpliedArguments
                    End If
                End If
            Next
            ' Emptying the list means these tokens are not handled twice. This line is reached
            ' only if the loop finished without an exception.
            AddressOfTokens = New ArrayList
        Catch Ex As Exception
            HandleException(Ex)
        End Try

    End Sub

    ''' <summary>
    ''' Each routine line in each file handles its own implicitly defined lambdas.
    ''' </summary>
    Private Sub ProcessImplicitlyDefinedLambdaExpressions()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessImplicitlyDefinedLambdaExpressions")
            For Each VBFile As VBFile In VbFiles.Values
                For Each RoutineLineAbstract As RoutineLineAbstract In VBFile.RoutineLineAbstractLines.Contents
                    RoutineLineAbstract.ProcessImplicitlyDefinedLambdaExpressions()
                Next
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Renames getter references only for property lines that take arguments and whose
    ''' ShouldRenamePropertyGetter returns True. There is no Try here, so a failure ends the
    ''' conversion in DoConversion's Catch.
    ''' </summary>
    Private Sub ProcessParameterizedProperties()

        If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessParameterizedProperties")

        For Each LogicalLine As LogicalLine In PropertyLines

            Dim PropertyLine As PropertyLine = LogicalLine
            If LogicalLine.IsPropertyLine() AndAlso PropertyLine.HasArguments() AndAlso PropertyLine.ShouldRenamePropertyGetter() Then
                CType(LogicalLine, PropertyLine).RenameGetterReferences()
            End If
        Next
        ' The list is consumed and replaced with an empty one.
        PropertyLines = New ArrayList

    End Sub

    ''' <summary>
    ''' Walks AllRoutineLineAbstractLines, whereas the other per-routine passes in this file walk
    ''' RoutineLineAbstractLines.
    ''' </summary>
    Private Sub RenameInterfaceRoutineNameConflicts()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "RenameInterfaceRoutineNameConflicts")
            For Each VBFile As VBFile In VbFiles.Values
                For Each RoutineLineAbstract As RoutineLineAbstract In VBFile.AllRoutineLineAbstractLines.Contents
                    RoutineLineAbstract.RenameInterfaceRoutineNameConflicts()
                Next
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Files without On Error lines are skipped entirely. The work is done per routine line, after
    ''' AssociateGotosAndLabels has run in DoConversion.
    ''' </summary>
    Private Sub ProcessOnErrorGotoLines()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessOnErrorGotoLines")
            For Each VBFile As VBFile In VbFiles.Values
                If VBFile.HasOnErrorLines Then
                    For Each RoutineLineAbstract As RoutineLineAbstract In VBFile.RoutineLineAbstractLines.Contents
                        RoutineLineAbstract.ProcessOnErrorGotoLines()
                    Next
                End If
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try

    End Sub

   ''' <summary>
   ''' Only files reporting label lines are visited. Each routine line links its own GoTo statements
   ''' to its own labels.
   ''' </summary>
   Private Sub AssociateGotosAndLabels()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "AssociateGotosAndLabels")
            For Each VBFile As VBFile In VBFiles.Values
                If VBFile.HasLabelLines Then
                    For Each RoutineLineAbstract As RoutineLineAbstract In VBFile.RoutineLineAbstractLines.Contents
                        RoutineLineAbstract.AssociateGotosAndLabels()
                    Next
                End If
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

   ''' <summary>
   ''' The status is written only when it differs from the stored value, so repeating the same
   ''' status causes no database update.
   ''' </summary>
   Private Sub UpdateProjectStatus(projectStatusId As Integer)
        If GetProjectStatusId(Me.Id) <> projectStatusId Then ModOleDb.UpdateProjectStatus(Me.Id, projectStatusId)
    End Sub

    ''' <summary>
    ''' Every token that starts a LINQ expression creates a new LinqQueryExpression. That expression
    ''' is populated from the line's tokens beginning at the token's index. The expression object is
    ''' not kept here.
    ''' </summary>
    Private Sub ParseLinqQueryExpressions()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ParseLinqQueryExpressions")

            For Each VBFile As VBFile In VBFiles.Values

                For Each LogicalLine As LogicalLine In VBFile.AllLogicalLines.Contents
                    For Each Token As Token In LogicalLine.Tokens.Contents
                        If Token.IsLinqExpressionStartingToken() Then
                            Dim LinqQueryExpression As New LinqQueryExpression
                            LinqQueryExpression.PopulateFrom(LogicalLine.Tokens, Token.LogicalLineIndex)
                        End If
                    Next
                Next
            Next
        Catch Ex As Exception
            HandleException(Me, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when MsgBox conversion is turned off. Otherwise each file with MsgBox calls
    ''' gets an import of System.Windows.Forms, and AddManualReference is called once per such file.
    ''' </summary>
    Private Sub AddFormsReferenceForMsgBoxConversions()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "AddFormsReferenceForMsgBoxConversions")
            If Not ApplicationSettings.ConvertMsgBoxFunction Then Exit Sub

            For Each VbFile As VBFile In VbFiles.Values
                If VbFile.HasMsgBoxCalls Then
                    VbFile.ImportDefinitions.AddImport("System.Windows.Forms")
                    AddManualReference("System.Windows.Forms", "")
                End If
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Compares upper-cased term text, so ThreadSafeObjectProvider is matched in any casing.
    ''' Returns at the first match. An exception is reported and treated as False.
    ''' </summary>
    Private Function IsThreadSafeObjectProviderUsed() As Boolean
        Try
            For Each VBFile As VBFile In VBFiles.Values
                For Each LogicalLine As LogicalLine In VBFile.AllLogicalLines.Contents
                    ' For each Identifier in line
                    For Each Identifier As IdentifierReferenceToken In LogicalLine.IdentifierReferenceTokens.Contents
                        For Each Term As Term In Identifier.Terms.Contents
                            If Term.TermUpper = "THREADSAFEOBJECTPROVIDER" Then
                                Return True
                            End If
                        Next
                    Next
                Next
            Next
            Return False
        Catch Ex As Exception
            HandleException(Me, Ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Exits when IsNotVS2003 is False. Every class line visits its matches, so with two
    ''' declarations A and B, visiting A forces B and visiting B forces A, and both become partial.
    ''' A class line whose matches contain only itself is left unchanged.
    ''' </summary>
    Private Sub SetPartialKeywordOnPartialClasses()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "SetPartialKeywordOnPartialClasses")
            If IsNotVS2003() = False Then Exit Sub

            For Each VBFile As VBFile In VBFiles.Values
                For Each ClassLine As ClassLine In VBFile.ClassLines.Contents
                    For Each matchingClassLine As ClassLine In ClassLine.AllMatchingClassLines.Contents
                        If ClassLine IsNot matchingClassLine Then
                            matchingClassLine.ForcePartial()
                        End If
                    Next
                Next
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each web file converts itself. A failure stops the remaining web files and is reported.
    ''' </summary>
    Private Sub ConvertWebFiles()

        Try

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ConvertWebFiles", FileName)
            For Each WebFile As WebFile In WebFiles.Values
                WebFile.ConvertToTargetLanguage()
            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Marks forms that need a default instance, in five cases. First, a form name followed by a
    ''' non-shared member with a definition, such as Form1.Text, unless the reference follows New.
    ''' Second, a form that is the whole left or right side of an assignment. Third, a form passed
    ''' to a parameter typed System.Windows.Forms.Form. Fourth, a form returned from a routine whose
    ''' return type refers to a form. Fifth, any My.Forms reference. Skipped for VS2003.
    ''' </summary>
    Private Sub ProcessFormsDefaultInstance()

        Try

            Dim Token As Token
            Dim IdentifierReferenceToken As IdentifierReferenceToken
            Dim Term As Term, i As Integer
            Dim PreviousTerm As Term
            Dim NextTerm As Term
            Dim LastTerm As Term

            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessFormsDefaultInstance")
            If IsVS2003() Then Exit Sub
            For Each IdentifierReferenceToken In IdentifierReferenceTokens.Contents.Values
                Dim Terms As TermCollection = IdentifierReferenceToken.Terms

                ' The loop stops at ContentsCount - 2 so Term(i + 1) always exists. A reference
                ' with zero or one term runs no iterations here.
                For i = 0 To IdentifierReferenceToken.Terms.ContentsCount - 2
                    PreviousTerm = IdentifierReferenceToken.Terms.Term(i)
                    NextTerm = IdentifierReferenceToken.Terms.Term(i + 1)
                    ' A reference directly after New is constructing a form, so it is not treated
                    ' as a default-instance use.
                    If PreviousTerm.IsFormName And (IdentifierReferenceToken.PrevLogicalToken Is Nothing OrElse Not IdentifierReferenceToken.PrevLogicalToken.IsNewToken) Then
                        If Not NextTerm.IsShared AndAlso NextTerm.Definition IsNot Nothing Then
                            MarkFormAsNeedingDefaultInstance(PreviousTerm.Name)
                            PreviousTerm.NeedsDefaultInstanceAfter = True
                        End If
                    End If
                Next

                LastTerm = IdentifierReferenceToken.Terms.Last
                If LastTerm.IsFormName Then
                    ' Only a single-token right side counts, and that token's last term must be
                    ' this exact term. So x = Form1 qualifies, but x = Form1.Text does not.
                    If LastTerm.LogicalLine.IsAssignmentLine AndAlso CType(LastTerm.LogicalLine, AssignmentLine).RightSideTokens.ContentsCount = 1 Then
                        Token = CType(LastTerm.LogicalLine, AssignmentLine).RightSideTokens.FirstLogicalToken
                        If Token.IsIdentifierToken AndAlso CType(Token, IdentifierToken).Terms.Last Is LastTerm Then
                            LastTerm.NeedsDefaultInstanceAfter = True
                            MarkFormAsNeedingDefaultInstance(LastTerm.Name)
                        End If
                    End If
                    If LastTerm.LogicalLine.IsAssignmentLine AndAlso CType(LastTerm.LogicalLine, AssignmentLine).LeftSideTokens.ContentsCount = 1 Then
                        Token = CType(LastTerm.LogicalLine, AssignmentLine).LeftSideTokens.FirstLogicalToken
                        If Token.IsIdentifierToken AndAlso CType(Token, IdentifierToken).Terms.Last Is LastTerm Then
                            LastTerm.NeedsDefaultInstanceAfter = True
                            MarkFormAsNeedingDefaultInstance(LastTerm.Name)
                        End If
                    End If

                    Dim ArgumentPosition As Integer
                    Dim ArgumentIdentifierReferenceToken As IdentifierReferenceToken = Nothing
                    ' ArgumentPosition is 1-based. For example, a form passed as the third
                    ' argument gives position 3, which needs at least 3 declared arguments and
                    ' reads Contents(2).
                    If LastTerm.IsLastTerm AndAlso LastTerm.Token.IsArgumentInCallingRoutine(ArgumentPosition, ArgumentIdentifierReferenceToken) Then
                        Token = LastTerm.Token.PrevLogicalToken
                        ' Only a form that starts an argument, right after a comma or an opening
                        ' parenthesis, is considered.
                        If Token IsNot Nothing AndAlso (Token.IsCommaToken OrElse Token.IsLeftParenToken) Then
                            Dim Definition As IIdentifierDefinition = ArgumentIdentifierReferenceToken.Definition
                            If Definition IsNot Nothing AndAlso Definition.Arguments.ContentsCount >= ArgumentPosition Then
                                Dim ArgumentDefinition As ArgumentDefinition = CType(Definition.Arguments.Contents(ArgumentPosition - 1), ArgumentDefinition)
                                If ArgumentDefinition.Type IsNot Nothing AndAlso ArgumentDefinition.Type.Type IsNot Nothing AndAlso ArgumentDefinition.Type.Type.FullName = "System.Windows.Forms.Form" Then
                                    LastTerm.NeedsDefaultInstanceAfter = True
                                    MarkFormAsNeedingDefaultInstance(LastTerm.Name)
                                End If
                            End If
                        End If
                    End If
                    ' A Return of a form counts only when the containing routine's declared type
                    ' is a type name that references a form.
                    If IdentifierReferenceToken.LogicalLine.IsReturnLine Then
                        Dim RoutineLineAbstract As RoutineLineAbstract = IdentifierReferenceToken.LogicalLine.ContainingRoutineLine
                        If RoutineLineAbstract.Type IsNot Nothing AndAlso RoutineLineAbstract.Type.IsTypeNameToken AndAlso CType(RoutineLineAbstract.Type, TypeNameToken).ReferencesForm Then
                            LastTerm.NeedsDefaultInstanceAfter = True
                            MarkFormAsNeedingDefaultInstance(LastTerm.Name)
                        End If

                    End If

                End If

                ' The pattern is matched on upper-cased text, so any casing of My.Forms works.
                ' Term(2) is the third term, so My.Forms.Form1 yields Form1.
                If IdentifierReferenceToken.Value.ToUpper Like "MY.FORMS.*" Then
                    Dim FormName As String = IdentifierReferenceToken.Terms.Term(2).Name
                    IdentifierReferenceToken.Terms.Term(2).NeedsDefaultInstanceAfter = True
                    MarkFormAsNeedingDefaultInstance(FormName)
                End If


            Next
        Catch ex As Exception
            HandleException(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Progress is reported every 10 Handles tokens. SubLines.ContentsCount is used as the total,
    ''' not the number of Handles tokens. The token list is cleared at the end.
    ''' </summary>
    Private Sub ProcessHandlesClauses()

        Dim SubLineCount As Integer, Cnt As Integer

        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessHandlesClauses")
            PctDoneComputer.StartNextTask()
            SubLineCount = SubLines.ContentsCount

            Cnt = 0
            For Each HandlesClauseToken As HandlesClauseToken In HandlesClauseTokens
                Dim SubLine As SubLine = CType(HandlesClauseToken.LogicalLine, SubLine)

                If Cnt Mod 10 = 0 Then
                    StatusMessage("Processing handles clause: " & SubLine.Text)
                End If

                ' For VS2008 and later, a sub with no parameters that handles a known event
                ' receives implied arguments built from the event's delegate signature.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso
                    HandlesClauseToken.Definition IsNot Nothing AndAlso SubLine.Arguments.ContentsCount = 0 Then

                    Dim ImpliedArguments As String = ""
                    Try
                        ' Reads the parameters of the event handler delegate's Invoke method. For
                        ' example, two parameters named sender and e give a string of the form
                        ' "<sender type> sender, <e type> e", with each type name passed through
                        ' ConvertReflectedParameterTypeToCSharp. If the definition is not an
                        ' external event, a cast throws and the empty Catch leaves
                        ' ImpliedArguments unchanged.
                        For Each Param As System.Reflection.ParameterInfo In CType(CType(HandlesClauseToken.Definition, ExternalMemberInfo).MemberInfo, System.Reflection.EventInfo).EventHandlerType.GetMethod("Invoke").GetParameters
                            If ImpliedArguments.Length > 0 Then ImpliedArguments = ImpliedArguments & ", "
                            ImpliedArguments = ImpliedArguments & ConvertReflectedParameterTypeToCSharp(Param.ParameterType.FullName) & " " & Param.Name
                        Next
                        SubLine.ImpliedArguments = ImpliedArguments
                    Catch ex As Exception

                    End Try


                End If

                ' The file name is upper-cased before matching, so code-behind files for aspx,
                ' ascx, ashx and asax pages are sent to the web handler in any casing. All other
                ' files go to the Windows handler.
                If HandlesClauseToken.File.FileName.ToUpper Like "*.ASPX.VB" OrElse HandlesClauseToken.File.FileName.ToUpper Like "*.ASCX.VB" _
                            OrElse HandlesClauseToken.File.FileName.ToUpper Like "*.ASHX.VB" OrElse HandlesClauseToken.File.FileName.ToUpper Like "*.ASAX.VB" Then
                    ProcessWebHandlesClause(HandlesClauseToken)
                Else
                    ProcessWinHandlesClause(HandlesClauseToken)
                End If

                Cnt = Cnt + 1
                If Cnt Mod 10 = 0 Then
                    PctDoneComputer.SetCurrentTaskPctDone(Cnt, SubLineCount)
                End If
            Next
            HandlesClauseTokens = New ArrayList
        Catch ex As Exception
            HandleException(Me, ex)
        End Try
    End Sub

   End Class
