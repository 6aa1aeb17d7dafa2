' Resolves what each identifier in the project's source files refers to, in a fixed series of
' passes, and then runs the passes that depend on those results: method overrides, select/case
' termination, exit and continue labels, function return variables, and catch variable renaming.
' ResolveIdentifiers is the driver. It first handles superclasses, superinterfaces, type names and
' Implements clauses. Next it fills in first terms from With, local, argument, For Each and LINQ
' alias definitions, then from class members, and finally resolves every remaining reference
' token. Most passes report progress through the shared PctDoneComputer with StartNextTask,
' SetCurrentTaskPctDone and EndTask calls, and status text is throttled through _lastStatusTime.
' Exceptions are handed to ModMain.HandleException instead of being left uncaught here.
Partial Public Class VBProjectFile
    Inherits VBFileObject


    ''' <summary>
    ''' Gives each unresolved first term inside a For Each body the definition of the loop control
    ''' variable. When the statement declares the variable, its declared name token is used.
    ''' Otherwise the existing variable is resolved and wrapped in a new VariableDefinition whose
    ''' Type is the resolved definition. That definition is used directly when it is not an external
    ''' object.
    ''' </summary>
    Private Sub ResolveFirstTermsFromForEachVariables()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveFirstTermsFromForEachVariables")

            Dim i As Integer

            Dim resolvedReferences As Integer
            Dim ndx As Integer
            Dim totalCount As Integer

            i = 0
            Dim startTime As Date = Now
            For Each sourceFile As VBFile In VbFiles.Values
                For Each forEachStatement As ForEachLine In sourceFile.ForEachLines.Contents
                    Dim loopControlVariableName As String = ""
                    Dim localVariableDef As IIdentifierDefinition = Nothing
                    If Not forEachStatement.LoopControlVariableDef Is Nothing Then
                        ' Uppercased so it can be compared with TermUpper, which makes the match
                        ' case-insensitive in the way VB identifiers are.
                        loopControlVariableName = forEachStatement.LoopControlVariableDef.Name.Value.ToUpper()
                        localVariableDef = forEachStatement.LoopControlVariableDef.Name
                    Else
                        loopControlVariableName = forEachStatement.LoopControlVariable.Value.ToUpper
                        ' The control variable refers to an existing variable, so it is resolved
                        ' on the spot to learn its type.
                        forEachStatement.LoopControlVariable.ResolveIdentifier(True)
                        If Not forEachStatement.LoopControlVariable.Definition Is Nothing Then
                            Dim localVariableDefStatement As New VariableDefinition
                            localVariableDefStatement.Name = New VariableNameToken(forEachStatement.LoopControlVariable.Value)
                            ' The synthetic definition points back at its own name token, so
                            ' localVariableDef.Type (the resolved definition set on the next line)
                            ' is available through the token.
                            localVariableDefStatement.Name.Definition = localVariableDefStatement
                            localVariableDefStatement.Type = forEachStatement.LoopControlVariable.Definition
                            localVariableDef = localVariableDefStatement.Name
                            ' If the resolved definition is a project type rather than an external
                            ' object, that definition is used directly and the wrapper is dropped.
                            If localVariableDef.IsVariableNameToken AndAlso
                                    Not localVariableDef.Type Is Nothing AndAlso
                                    Not localVariableDef.Type.IsExternalObject() Then
                                localVariableDef = localVariableDef.Type
                            End If
                            ' The control variable token's own definition is reset to Nothing
                            ' after it has been copied into the synthetic definition.
                            forEachStatement.LoopControlVariable.Definition = Nothing
                        End If
                    End If

                    If Not localVariableDef Is Nothing Then
                        totalCount = 0

                        ' Only the lines inside this For Each aggregate are scanned, so a
                        ' same-named identifier outside the loop is left alone.
                        For Each scopedLine As LogicalLine In DirectCast(forEachStatement, AggregateLogicalLine).AllLogicalLines.Contents
                            ' The Try is per line, so one failing line does not stop the remaining
                            ' lines of the loop body from being processed.
                            Try
                                Dim tokens() As Token = scopedLine.IdentifierReferenceTokens.Contents
                                For ndx = 0 To tokens.Length - 1
                                    Dim identifierRef As IdentifierReferenceToken = tokens(ndx)
                                    ' Only the first term of a reference that is still unresolved
                                    ' is claimed. For loop variable item, in item.Name only ITEM
                                    ' gets the loop definition, and Name is left for later passes.
                                    If Not identifierRef.IsTypeNameToken AndAlso identifierRef.FirstTerm.TermUpper = loopControlVariableName AndAlso identifierRef.FirstTerm.Definition Is Nothing Then
                                        identifierRef.FirstTerm.ResolutionType = ModResolutionTypes.ResolutionType.FOREACH_VARIABLE
                                        ' When the definition turns out to be a type name, the
                                        ' term is marked DontRename.
                                        If localVariableDef.IsTypeNameToken Then
                                            identifierRef.FirstTerm.DontRename = True
                                        End If
                                        identifierRef.FirstTerm.Definition = localVariableDef
                                        resolvedReferences += 1
                                    End If
                                Next
                            Catch ex As Exception
                                ModMain.HandleException(ex)
                            End Try
                        Next

                    End If
                Next
            Next

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Handles LINQ range variables in the form From x In source or , x In source. When the source
    ''' resolves to an array, the alias first term takes the array definition's Type and copies the
    ''' source's resolution type. For example, in From c In items, if items is an array definition,
    ''' c is bound to items' Type. Sources that are not arrays are left for later passes.
    ''' </summary>
    Private Sub ResolveLinqFromAlias()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveLinqFromAlias")

            Dim i As Integer
            Dim resolvedReferences As Integer


            i = 0
            For Each sourceFile As VBFile In VbFiles.Values
                For Each linqLine As LogicalLine In sourceFile.AllLinqQueryLines.Contents
                    For Each linqAliasToken As RangeNameToken In linqLine.RangeNameTokens.Contents
                        Try
                            Dim prevToken As Token
                            prevToken = linqAliasToken.PrevLogicalToken
                            ' The alias must directly follow From or a comma, so other range names
                            ' in the query, such as those introduced by Let or Group, are not
                            ' treated as From aliases here.
                            If Not prevToken Is Nothing AndAlso (prevToken.IsFromToken OrElse prevToken.IsCommaToken) Then
                                Dim nextToken As Token = linqAliasToken.NextLogicalToken
                                If Not nextToken Is Nothing AndAlso nextToken.IsInToken Then
                                    nextToken = nextToken.NextLogicalToken
                                    ' In is the last logical token, so there is no source to
                                    ' resolve and this alias is skipped.
                                    If nextToken Is Nothing Then
                                        Continue For
                                    End If
                                    If nextToken.IsIdentifierReferenceToken Then
                                        Dim irt As IdentifierReferenceToken = DirectCast(nextToken, IdentifierReferenceToken)
                                        ' The source is resolved only when no definition has been
                                        ' set yet, so an earlier result is kept.
                                        If irt.Definition Is Nothing AndAlso Not irt Is Me Then irt.ResolveIdentifier(True)
                                        If Not irt.Definition Is Nothing Then
                                            Dim lfa As IIdentifierDefinition = irt.Definition
                                            If lfa.IsArray Then
                                                linqAliasToken.FirstTerm.Definition = lfa.Type
                                                linqAliasToken.FirstTerm.ResolutionType = irt.FirstTerm.ResolutionType
                                                resolvedReferences += 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ModMain.HandleException(ex)
                        End Try
                    Next
                Next
            Next

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For every In keyword in a LINQ query line, takes the identifier just before it as the alias
    ''' and resolves it. It then walks forward over the rest of the logical tokens and binds every
    ''' reference whose first term matches the alias name. This runs after ResolveLinqFromAlias, so
    ''' aliases over arrays already carry their element definition when they are resolved here.
    ''' </summary>
    Private Sub ResolveFirstTermsToLinqFromAlias()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveFirstTermsToLinqFromAlias")

            Dim i As Integer
            Dim resolvedReferences As Integer


            i = 0
            For Each sourceFile As VBFile In VbFiles.Values
                For Each linqLine As LogicalLine In sourceFile.AllLinqQueryLines.Contents
                    For Each linqAliasToken As Token In linqLine.Tokens.Contents
                        If Not linqAliasToken.IsInToken Then
                            Continue For
                        End If
                        Dim linqAlias As Token = linqAliasToken.PrevLogicalToken
                        If Not linqAlias Is Nothing AndAlso linqAlias.IsIdentifierReferenceToken Then
                            Dim irt As IdentifierReferenceToken = DirectCast(linqAlias, IdentifierReferenceToken)
                            irt.ResolveIdentifier(True)
                            If Not irt.Definition Is Nothing Then
                                Dim nextToken As Token = linqAliasToken.NextLogicalToken
                                ' Counts parentheses so the walk stops at the closing parenthesis
                                ' that encloses the query. In (From c In list Where c.Ok) the
                                ' final ) brings the level to -1 and ends the loop, so c outside
                                ' the parentheses is not bound.
                                Dim parenLevel As Integer = 0
                                Do Until nextToken Is Nothing
                                    If nextToken.IsLeftParenToken Then
                                        parenLevel += 1
                                    ElseIf nextToken.IsRightParenToken Then
                                        parenLevel -= 1
                                        If parenLevel < 0 Then
                                            Exit Do
                                        End If
                                    ElseIf nextToken.IsIdentifierReferenceToken Then
                                        ' The comparison is case-insensitive. The matching
                                        ' reference's first term takes the alias definition and is
                                        ' tagged LINQ_FROM_ALIAS, even if an earlier pass had
                                        ' already set a definition on it.
                                        If CType(nextToken, IdentifierReferenceToken).FirstTerm.TermUpper = linqAlias.Value.ToUpper Then
                                            CType(nextToken, IdentifierReferenceToken).FirstTerm.Definition = irt.Definition
                                            CType(nextToken, IdentifierReferenceToken).FirstTerm.ResolutionType = ModResolutionTypes.ResolutionType.LINQ_FROM_ALIAS
                                            resolvedReferences += 1
                                        End If
                                    End If
                                    nextToken = nextToken.NextLogicalToken
                                Loop
                            End If
                        End If
                    Next
                Next
            Next

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub
    Public Sub ResolveIdentifiers()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveIdentifiers")

            ' Type-level relationships (superclasses, interfaces, type names and Implements) are
            ' resolved before any first-term pass.
            ResolveSuperclasses()
            ResolveSuperinterfaces()
            ResolveTypeNames()
            ResolveImplements()

            ' with vars can be local vars from enclosing functions. Need to test this before adding local vars

            ResolveFirstTermsFromWithVariables()
            ' The first-term passes run from narrower scopes out to class and superclass members.
            ' The For Each pass only fills terms that are still unresolved, so an earlier binding
            ' there takes priority.
            ResolveFirstTermsFromLocalVariables()
            ResolveFirstTermsFromMethodArguments()
            ResolveFirstTermsFromForEachVariables()

            ' LINQ alias resolution runs only when a current project exists and is marked VS2008
            ' or later.
            If Not ModMain.CurrentProject Is Nothing AndAlso _
                    ModMain.CurrentProject.IsVS2008OrGreater Then
                ResolveLinqFromAlias()
                ResolveFirstTermsToLinqFromAlias()
            End If


            ResolveFirstTermsFromClassAndSuperClasses()
            PctDoneComputer.StartNextTask()
            Dim startTime As Date
            Dim ndx As Integer = 0
            Dim pctDone As Integer
            Dim totalRefCount As Integer
            totalRefCount = Me.IdentifierReferenceTokens.ContentsCount
            ' Every reference token is resolved in a final sweep. pctDone counts all tokens for
            ' the progress ratio, while ndx wraps every 50 tokens, so 1,000 tokens give 20
            ' progress and status updates.
            For Each identifierRef As IdentifierReferenceToken In Me.IdentifierReferenceTokens.Contents.Values
                startTime = Now
                identifierRef.ResolveIdentifier(True)
                pctDone += 1
                ndx += 1
                If ndx Mod 50 = 0 Then
                    ndx = 0
                    PctDoneComputer.SetCurrentTaskPctDone(pctDone, totalRefCount)
                    ' The status text shows the identifier and its trimmed line. StatusMessage
                    ' still drops it if half a second has not passed.
                    StatusMessage("Analyzing " & identifierRef.Value & " in " & identifierRef.LogicalLine.Text.Trim)
                End If
            Next

            ' The keyword cache held by References is cleared once the full reference sweep has
            ' finished.
            References.ClearKeywordCache()

            PctDoneComputer.EndTask()

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Throttles status events. A message is raised only if more than 0.5 seconds have passed since
    ''' the last raised one, and messages in between are dropped, not queued. With the last event at
    ''' t=0, calls at 0.2 s and 0.4 s are discarded and a call at 0.6 s is raised.
    ''' </summary>
    Public Sub StatusMessage(ByVal msg As String)
        Try
            If Now.Subtract(_lastStatusTime).TotalSeconds > 0.5 Then
                RaiseConversionEvent(ModCommon.ConversionEventType.StatusMessage, , , msg)
                _lastStatusTime = Now
            End If
        Catch ex As Exception

            ModMain.HandleException(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Created on first access, so callers never get Nothing back.
    ''' </summary>
    Public Function IdentifierReferenceTokens() As IdentifierReferenceTokenCollection
        If m_IdentifierReferenceTokens Is Nothing Then
            m_IdentifierReferenceTokens = New IdentifierReferenceTokenCollection
        End If
        Return m_IdentifierReferenceTokens
    End Function
    ''' <summary>
    ''' The getter creates a collection on demand, so even after the setter stores Nothing, the next
    ''' read returns a new empty collection.
    ''' </summary>
    Public Property TypeNameTokens() As TypeNameTokenCollection
        Get
            If m_TypeNameTokens Is Nothing Then
                m_TypeNameTokens = New TypeNameTokenCollection
            End If
            Return m_TypeNameTokens
        End Get
        Set(ByVal Value As TypeNameTokenCollection)
            m_TypeNameTokens = Value
        End Set
    End Property

    ''' <summary>
    ''' Works in two phases over all files. First PopulateMethodOverrides runs on every routine line
    ''' in every file, and only then does ProcessMethodOverrides run on any of them.
    ''' </summary>
    Public Sub ProcessMethodOverrides()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ProcessMethodOverrides")

            ' this code must run after the identifiers are resolved.


            PctDoneComputer.StartNextTask()
            ' The per-file line collections are kept so the second phase walks exactly the same
            ' routine lines without calling RoutineLineAbstractLines again.
            Dim methodLineLists As New ArrayList
            For Each sourceFile As VBFile In VbFiles.Values
                Dim methodLines As LogicalLineCollection = sourceFile.RoutineLineAbstractLines()
                methodLineLists.Add(methodLines)

                For Each methodLine As RoutineLineAbstract In methodLines.Contents
                    methodLine.PopulateMethodOverrides()
                Next

            Next

            ' don't do the MI statements until we've processed all of the files.

            For Each lineList As LogicalLineCollection In methodLineLists
                For Each methodLine As RoutineLineAbstract In lineList.Contents
                    methodLine.ProcessMethodOverrides()
                Next
            Next
            PctDoneComputer.EndTask()

        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves every type name token in the project, reporting progress every 10 tokens against
    ''' the count taken before the loop.
    ''' </summary>
    Private Sub ResolveTypeNames()
        Try
            Dim pctDone As Integer = 0
            Dim totalTypes As Integer = TypeNameTokens.ContentsCount
            Dim count As Integer = 0
            StatusMessage("Resolving type names")
            PctDoneComputer.StartNextTask()
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveTypeNames")
            ' The tokens are copied into a separate list before resolving, so the loop does not
            ' enumerate TypeNameTokens directly while ResolveIdentifier runs.
            Dim typeNames As New ArrayList()
            For Each nameToken As TypeNameToken In TypeNameTokens.Contents.Values
                typeNames.Add(nameToken)
            Next

            For Each typeName As TypeNameToken In typeNames
                typeName.ResolveIdentifier(True)
                pctDone += 1
                count += 1
                If count = 10 Then
                    count = 0
                    PctDoneComputer.SetCurrentTaskPctDone(pctDone, totalTypes)
                End If
            Next

            PctDoneComputer.EndTask()
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves each class's superclass and updates progress after every class.
    ''' </summary>
    Private Sub ResolveSuperclasses()
        Try
            PctDoneComputer.StartNextTask()
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveSuperclasses")

            Dim classes As LogicalLineCollection = Me.ClassLines
            Dim total As Integer = classes.ContentsCount()
            Dim pctDone As Integer = 0
            StatusMessage("Resolving superclasses")
            For Each cls As ClassLine In classes.Contents
                cls.ResolveSuperclass()
                pctDone += 1
                PctDoneComputer.SetCurrentTaskPctDone(pctDone, total)
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves each interface's inherited interfaces, with progress updated per interface.
    ''' </summary>
    Private Sub ResolveSuperinterfaces()
        Try
            PctDoneComputer.StartNextTask()
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "ResolveSuperinterfaces")

            Dim interfaces As LogicalLineCollection = Me.InterfaceLines()
            Dim total As Integer = interfaces.ContentsCount()
            Dim pctDone As Integer = 0
            StatusMessage("Resolving super interfaces")
            For Each iLine As InterfaceLine In interfaces.Contents
                iLine.ResolveSuperInterfaces()
                pctDone += 1
                PctDoneComputer.SetCurrentTaskPctDone(pctDone, total)
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure each case block ends in a valid termination. For every line whose next
    ''' significant line is a Case or End Select, the current line is the last line of the preceding
    ''' block. If that line is not a valid block termination, an Exit Select is added after it.
    ''' Selects flagged ChangeToIfStatements are skipped, and each Case or End Select is marked
    ''' HasValidTermination, so it is handled only once.
    ''' </summary>
    Public Sub AddExitSelectLinesToCaseBlocks()

        If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "AddExitSelectLinesToCaseBlocks")

        PctDoneComputer.StartNextTask()

        For Each sourceFile As VBFile In VbFiles.Values
            For Each currentLine As LogicalLine In sourceFile.AllLogicalLines.Contents
                Try
                    Dim nextLine As LogicalLine = currentLine.NextSigificantLine
                    If nextLine Is Nothing Then
                        Continue For
                    End If
                    ' A following Case line means the current line closes the previous case block.
                    If nextLine.IsCaseLine Then
                        Dim caseStatement As CaseLine = DirectCast(nextLine, CaseLine)
                        Dim selectStatement As SelectLine = caseStatement.ContainingSelectLine
                        If selectStatement Is Nothing OrElse caseStatement.HasValidTermination OrElse _
                                selectStatement.ChangeToIfStatements Then
                            Continue For
                        End If
                        If Not currentLine.IsValidCaseBlockTerminationLine() Then
                            ' The Exit Select is added only when the current line sits directly
                            ' under the same parent as the Case line. A more deeply nested last
                            ' line gets nothing, but the Case is still marked as handled.
                            If currentLine.Parent Is caseStatement.Parent Then
                                currentLine.AddSubsequentExitSelectLine()
                            End If
                        End If
                        caseStatement.HasValidTermination = True
                    ElseIf nextLine.IsEndSelectLine Then
                        Dim endSelectStatement As EndSelectLine = DirectCast(nextLine, EndSelectLine)
                        Dim selectStatement As SelectLine = endSelectStatement.StartingLine
                        If endSelectStatement.HasValidTermination OrElse selectStatement Is Nothing OrElse _
                                selectStatement.ChangeToIfStatements Then
                            Continue For
                        End If
                        ' The current line must have a grandparent. A line whose grandparent is
                        ' the End Select's parent is the last line of the final case block.
                        If Not currentLine Is Nothing AndAlso _
                                Not currentLine.Parent Is Nothing AndAlso _
                                Not currentLine.Parent.Parent Is Nothing AndAlso _
                                Not currentLine.IsValidCaseBlockTerminationLine Then
                            If currentLine.Parent.Parent Is endSelectStatement.Parent Then
                                currentLine.AddSubsequentExitSelectLine()
                            End If
                        End If
                        endSelectStatement.HasValidTermination = True
                    End If
                Catch ex As Exception
                    ModMain.HandleException(ex)
                End Try
            Next
        Next

        PctDoneComputer.EndTask()
    End Sub

    ''' <summary>
    ''' Walks the global ModMain.ExitAndContinueLines list. Exit aggregate lines always get a label
    ''' if needed, while Continue lines get one only for a current project marked VS2005 or later.
    ''' </summary>
    Public Sub AddLabelsForExitAndContinueLines()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "AddLabelsForExitAndContinueLines")

            PctDoneComputer.StartNextTask()
            For Each currentLine As LogicalLine In ModMain.ExitAndContinueLines
                If currentLine.IsExitAggregateLine Then
                    DirectCast(currentLine, ExitAggregrateLine).GenerateLabelIfNecessary()
                End If
                If Not ModMain.CurrentProject Is Nothing AndAlso ModMain.CurrentProject.IsVS2005OrGreater AndAlso currentLine.IsContinueLine Then
                    DirectCast(currentLine, ContinueLine).GenerateLabelIfNecessary()
                End If
            Next
            ' The shared list is replaced with an empty one, so lines handled here are not
            ' processed again by a later call.
            ModMain.ExitAndContinueLines = New ArrayList
            PctDoneComputer.EndTask()
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' For each function that both generates a return variable and needs generation, every token
    ''' recorded as a reference to the function's name is rewritten. A reference token whose text
    ''' was GetTotal becomes returnValue.
    ''' </summary>
    Public Sub ChangeFunctionNameVariables()
        Try
            PctDoneComputer.StartNextTask()
            Dim functions As LogicalLineCollection = Me.FunctionLines
            For Each func As FunctionLine In functions.Contents
                If func.GenerateReturnVariable AndAlso func.GenerationNecessary Then

                    ' if we rename the function to returnValue, then we have to rename the references.

                    For Each termRef As Term In func.Name.References.Contents
                        termRef.Token.Value = "returnValue"
                    Next
                End If
            Next
            PctDoneComputer.EndTask()
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Builds a new collection on each call, gathering event lines from every source file in
    ''' VbFiles order.
    ''' </summary>
    Public Function AllEventLines() As LogicalLineCollection
        Dim ct As New LogicalLineCollection
        For Each sourceFile As VBFile In VbFiles.Values
            For Each evt As EventLine In sourceFile.AllEventLines.Contents
                ct.Add(evt)
            Next
        Next
        Return ct
    End Function
    ''' <summary>
    ''' Hides the base member with a project-wide version that concatenates each file's tokens of
    ''' the given type into a new collection on each read.
    ''' </summary>
    Public Shadows ReadOnly Property AllLogicalTokensOfType(ByVal type As System.Type) As TokenCollection
        Get
            Dim tc As New TokenCollection
            For Each sourceFile As VBFile In VbFiles.Values
                For Each tok As Token In sourceFile.AllLogicalTokensOfType(type).Contents
                    tc.Add(tok)
                Next
            Next
            Return tc
        End Get
    End Property
    ''' <summary>
    ''' Delegates duplicate-variable renaming to each Select statement in every file.
    ''' </summary>
    Private Sub RenameDuplicateCaseVariables()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "RenameDuplicateCaseVariables")

            For Each sourceFile As VBFile In VbFiles.Values
                For Each selectStatement As SelectLine In sourceFile.SelectLines.Contents
                    selectStatement.RenameDuplicateCaseVariables()
                Next
            Next
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub
    ''' <summary>
    ''' AddExitSelectLinesToCaseBlocks skips any Select whose ChangeToIfStatements flag is set, so
    ''' this decision has to be in place before that pass runs.
    ''' </summary>
    Private Sub DetermineWhichSelectsConvertToIf()
        Try
            If ApplicationSettings.LogDiagnostics Then WriteDiagnosticLine("Project", "DetermineWhichSelectsConvertToIf")

            For Each sourceFile As VBFile In VbFiles.Values
                For Each selectStatement As SelectLine In sourceFile.SelectLines.Contents
                    ' The flag is assigned in both branches, so an earlier value is always
                    ' overwritten by the current ShouldChangeToIfStatements result.
                    If selectStatement.ShouldChangeToIfStatements Then
                        selectStatement.ChangeToIfStatements = True
                    Else
                        selectStatement.ChangeToIfStatements = False
                    End If
                Next
            Next
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only catch lines whose exception type is defined outside the catch have their exception
    ''' variable renamed.
    ''' </summary>
    Private Sub RenameExceptionsDefinedOutsideOfCatch()
        Try
            For Each sourceFile As VBFile In VbFiles.Values
                For Each catchStatement As CatchLine In sourceFile.CatchLines.Contents
                    If catchStatement.TypeDefinedOutsideCatch Then
                        catchStatement.RenameExceptionVariable()
                    End If
                Next
            Next
        Catch ex As Exception

            ModMain.HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes nothing unless diagnostics logging is on. Otherwise it logs the project file name,
    ''' each assembly reference, each import name and every line of the project file, read through
    ''' the class's default indexer.
    ''' </summary>
    Private Sub InitializeDiagnostics()
        If Not ApplicationSettings.LogDiagnostics Then
            Return
        End If

        ModCommon.WriteDiagnosticLine("Project", "Starting conversion of " & Me.FileName)
        For Each assemblyRef As AssemblyReference In References.Contents
            ModCommon.WriteDiagnosticLine("Project", "AssemblyReference", assemblyRef.Name)
        Next
        For Each importName As String In ImportDefinitions.Keys
            ModCommon.WriteDiagnosticLine("Project", "ProjectImport", importName)
        Next
        For ndx As Integer = 0 To Me.LinesCount - 1
            ModCommon.WriteDiagnosticLine("Project", "Project File", Me(ndx))
        Next
    End Sub
End Class
