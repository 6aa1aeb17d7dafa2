''' <summary>
''' Holds the state and conversion logic shared by routine declaration lines when they are
''' translated from VB into C#-style target text. The constructor registers each instance with its
''' file, and registers extension methods with the project. Later passes link override chains
''' (PopulateMethodOverrides, then ProcessMethodOverrides) and pair Goto, Resume and On Error Goto
''' lines with their labels. AssociateGotosAndLabels fills the label-side lists that
''' ProcessOnErrorGotoLines reads, so it has to run first; ProcessOnErrorGotoLines then builds,
''' merges and classifies On Error ranges and error-handler ranges. The per-routine tables
''' TempVarNames and DelegateTypes keep generated names distinct from existing identifiers and from
''' each other. Output helpers produce return types, modifier text, static-variable and delegate
''' declarations, explicit interface stubs and optional date initializers.
''' </summary>
Public MustInherit Class RoutineLineAbstract
    Inherits NamedAggregrateLogicalLine

    ''' <summary>
    ''' Routines in derived classes that override this one; derived routines add themselves here
    ''' from PopulateMethodOverrides, and the list is created lazily by MethodOverrides.
    ''' </summary>
    Private m_MethodOverrides As LogicalLineCollection
    Public SynclockCount As Integer = 0
    ''' <summary>
    ''' Set by CheckForExternalRoutine: True only when a DllImport attribute is found in the leading
    ''' attribute block.
    ''' </summary>
    Public Property IsExternalRoutine As Boolean
    ''' <summary>
    ''' Gates StaticVariablesToTargetLanguage; when False that method emits nothing.
    ''' </summary>
    Public HasStaticVariables As Boolean
    Public WithCount As Integer = 0
    ''' <summary>
    ''' Backing store for TempVarNames, created on first read; its keys are every name
    ''' MakeTempVarName has already handed out for this routine.
    ''' </summary>
    Private _TempVarNames As Hashtable
    ''' <summary>
    ''' Rebuilt by ProcessOnErrorGotoLines with one entry per label targeted by at least one On
    ''' Error Goto; it is left untouched when the routine has no On Error Goto label lines.
    ''' </summary>
    Public ErrorHandlerLineRanges As ArrayList ' of ErrorHandlerLineRange's
    ''' <summary>
    ''' Starts as one range per On Error Goto label line, then nested ranges are removed and ranges
    ''' are merged; it stays Nothing until a routine with On Error Goto lines is processed, which
    ''' ContainingOnErrorLineRange checks for.
    ''' </summary>
    Public OnErrorLineRanges As ArrayList ' of OnErrorLineRange's
    ''' <summary>
    ''' Whether this collection is empty decides if ProcessOnErrorGotoLines does any range analysis
    ''' at all.
    ''' </summary>
    Public OnErrorGotoLabelLines As New LogicalLineCollection
    Public IsAsync As Boolean
    ''' <summary>
    ''' Written out as "this &lt;argument&gt;" by AppendExtensionArgument, so it must be assigned
    ''' before output whenever IsExtensionMethod is True.
    ''' </summary>
    Public ExtensionArgument As ArgumentDefinition
    ''' <summary>
    ''' Keys are generated delegate type names and values are the full declaration text;
    ''' ProcessImplicitlyDefinedLambdaExpressions fills it and OutputDelegateTypeDefinitions writes
    ''' it out.
    ''' </summary>
    Private DelegateTypes As New Hashtable

    ''' <summary>
    ''' Called by RoutineNamesForDifferentNamedInterfaces to emit this routine's declaration under a
    ''' full interface member name.
    ''' </summary>
    Public MustOverride Function ToTargetLanguageForName(ByVal interfaceName As String) As String
    ''' <summary>
    ''' Appends the stub body after a declaration from ToTargetLanguageForName; it receives the
    ''' routine's name as it was before any temporary case rename.
    ''' </summary>
    Public MustOverride Sub AddInterfaceStubBody(ByVal s As System.Text.StringBuilder, ByVal originalName As String)

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' C# rejects a member whose name equals its enclosing type, so such a name token is renamed
    ''' before anything else records the name.
    ''' </summary>
    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        If Name IsNot Nothing AndAlso Name.SameNameAsEnclosingType() Then
            Name.RenameToken()
        End If

        ' Extension methods are recorded in the project only when a current project exists, passes
        ' its version check, and this line carries the extension attribute.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater() AndAlso Project() IsNot Nothing AndAlso IsExtensionMethod() Then
            Project().ExtensionMethods.Add(CType(Name, IdentifierToken))
        End If

        ' When the line has no file, the null-conditional call skips registration instead of
        ' failing.
        File?.RoutineLineAbstractLines.Add(Me)
    End Sub

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Public Overrides Function IsRoutineLineAbstract() As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Walks up the superclass chain of the containing class and returns the first matching member
    ''' from an external type, looked up by the target-language name with the flag True and then
    ''' False; source-defined ancestors are passed over, and an exception is reported and yields
    ''' Nothing.
    ''' </summary>
    Public Function OverridenExternalMethod() As ExternalMemberInfo
        Try
            Dim cl As ClassLine = ContainingClassLine()
            If cl Is Nothing Then Return Nothing

            Dim [ctype] As IClassDefinition = cl.Superclass
            While [ctype] IsNot Nothing
                If [ctype].IsExternalObject Then
                    Dim emi As ExternalMemberInfo = CType(CType([ctype], ExternalType)(Name.ToTargetLanguage(), True, Nothing), ExternalMemberInfo)
                    If emi Is Nothing Then emi = CType(CType([ctype], ExternalType)(Name.ToTargetLanguage(), False, Nothing), ExternalMemberInfo)

                    ' On a miss, the walk advances here and Continue While skips the advance at
                    ' the bottom of the loop, so no ancestor is stepped over. For external A whose
                    ' superclass B is external and whose next superclass is System.Object, a miss
                    ' in A searches B; a miss in B then returns Nothing without searching
                    ' System.Object.
                    If emi Is Nothing Then
                        [ctype] = [ctype].Superclass
                        If [ctype] IsNot Nothing AndAlso [ctype].FullName() = "System.Object" Then
                            Return Nothing
                        Else
                            Continue While
                        End If
                    Else
                        Return emi
                    End If
                End If

                [ctype] = [ctype].Superclass
            End While

            Return Nothing
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Created on demand, so MakeTempVarName can use it without prior setup; assigning a new table
    ''' resets which names count as taken.
    ''' </summary>
    Public Property TempVarNames() As Hashtable
        Get
            If _TempVarNames Is Nothing Then
                _TempVarNames = New Hashtable
            End If
            Return _TempVarNames
        End Get
        Set(value As Hashtable)
            _TempVarNames = value
        End Set
    End Property ' during the conversion process, holds a list of VB variable names and variable names in the ToTargetLanguage syntax (some names may be different between the two)

    ''' <summary>
    ''' Lazily created so that derived routines can add themselves without a null check.
    ''' </summary>
    Public Property MethodOverrides() As LogicalLineCollection
        Get
            If m_MethodOverrides Is Nothing Then m_MethodOverrides = New LogicalLineCollection
            Return m_MethodOverrides
        End Get
        Set(ByVal value As LogicalLineCollection)
            m_MethodOverrides = value
        End Set
    End Property


    ''' <summary>
    ''' A line without a modifier collection counts as not Overrides; the same holds for
    ''' IsOverridable and IsMustOverride below.
    ''' </summary>
    Public Function IsOverrides() As Boolean
        If Modifiers Is Nothing Then Return False
        Return Modifiers.IsOverrides
    End Function

    Public Function IsOverridable() As Boolean
        If Modifiers Is Nothing Then Return False
        Return Modifiers.IsOverridable
    End Function

    Public Function IsMustOverride() As Boolean
        If Modifiers Is Nothing Then Return False
        Return Modifiers.IsMustOverride
    End Function

    Public Overrides Function TakesArguments() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' For an Overrides routine, walks ancestor classes of the containing class while they are
    ''' source class lines and registers this routine with the first ancestor that has an
    ''' overridable method of the same name. It stops at the first ancestor that is not a class
    ''' line, at the first match, or when the chain loops back.
    ''' </summary>
    Public Sub PopulateMethodOverrides()
        If IsOverrides() Then
            Dim cl As ClassLine = ContainingClassLine()
            If cl IsNot Nothing Then
                Dim itemdef As IClassDefinition = cl.Superclass
                Dim ancestor As RoutineLineAbstract
                Dim alreadyConsidered As New List(Of IClassDefinition)

                Do While itemdef IsNot Nothing
                    alreadyConsidered.Add(itemdef)
                    If Not itemdef.Self.IsClassLine Then
                        Exit Do
                    End If

                    cl = CType(itemdef.Self, ClassLine)

                    ' The first ancestor with a match wins, so deeper ancestors never see this
                    ' override.
                    ancestor = cl.Identifiers.OverridableMethodNamed(CType(Name, IdentifierToken).Value)
                    If ancestor IsNot Nothing Then
                        ancestor.MethodOverrides.Add(Me)
                        ' C# names are case-sensitive, so the override adopts the base spelling. A
                        ' base "DoWork" and an override "dowork" are equal in upper case but
                        ' differ as typed, so the override becomes "DoWork".
                        If CType(ancestor.Name, IdentifierToken).Value.ToUpper() = CType(Name, IdentifierToken).Value.ToUpper() AndAlso CType(ancestor.Name, IdentifierToken).Value <> CType(Name, IdentifierToken).Value Then
                            CType(Name, IdentifierToken).Value = CType(ancestor.Name, IdentifierToken).Value
                        End If
                        Exit Do ' once we find one, stop as it is possible one base class will have several overloaded versions
                    End If

                    itemdef = itemdef.Superclass
                    ' The check runs after advancing, so a superclass chain that cycles back to a
                    ' class already visited ends the walk.
                    If alreadyConsidered.Contains(itemdef) Then Exit Do ' avoid infinite loops
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Emits a note line, then the class-level declaration of each static local, then a blank line;
    ''' the text is empty when HasStaticVariables is False.
    ''' </summary>
    Protected Function StaticVariablesToTargetLanguage() As String
        If Not HasStaticVariables Then
            Return ""
        End If  ' VS.NET has option to mark static variables as static, but it doesn't parse as a static variable VB statement.
        Dim s As String = ""

        s = "// LorneRex Note: Former VB static variables moved to class level because they aren't supported in C#." & vbNewLine

        For Each l As VariableDeclarationLine In AllVariableDeclarationLines.Contents
            If l.IsStatic() Then
                ' The rename happens before ToTargetLanguage, so the emitted class-level
                ' declaration uses the renamed variable.
                l.RenameForStatic()
                s &= l.ToTargetLanguage() & vbNewLine
            End If
        Next

        s &= vbNewLine
        Return s
    End Function


    ''' <summary>
    ''' Only for routines with Implements clauses: forces Public on this routine, on every routine
    ''' that overrides it, and on every same-named method in each source ancestor class together
    ''' with their overrides, so visibility stays consistent along the chain. Interface member lines
    ''' are never given a visibility.
    ''' </summary>
    Public Sub ProcessMethodOverrides()
        If [Implements].ContentsCount = 0 Then Return
        If Not IsInterfaceMemberLine Then Modifiers.ForcePublic()

        If (Not Modifiers.IsMustInherit AndAlso Not Modifiers.IsShared) And Not IsInterfaceMemberLine Then
            IsMustOverride()
        End If

        For Each rl As RoutineLineAbstract In MethodOverrides.Contents
            If Not rl.IsInterfaceMemberLine Then rl.Modifiers.ForcePublic()
        Next
        Dim baselines As LogicalLineCollection
        Dim cl As ClassLine = ContainingClassLine()
        If (cl IsNot Nothing) Then
            Dim [ctype] As IClassDefinition = cl.Superclass

            ' Unlike PopulateMethodOverrides, an ancestor that is not a source class line is
            ' skipped here rather than ending the walk.
            Do While [ctype] IsNot Nothing
                If [ctype].Self.IsClassLine Then
                    cl = CType([ctype].Self, ClassLine)
                    ' MethodsNamed can return several overloads, and each of them and each of
                    ' their overrides is forced Public.
                    baselines = cl.Identifiers.MethodsNamed(CType(Name, IdentifierToken).Value)
                    If baselines IsNot Nothing Then
                        For Each rl As RoutineLineAbstract In baselines.Contents
                            If Not rl.IsInterfaceMemberLine Then rl.Modifiers.ForcePublic()
                            For Each rl0 As RoutineLineAbstract In rl.MethodOverrides.Contents
                                If Not rl0.IsInterfaceMemberLine Then rl0.Modifiers.ForcePublic()
                            Next
                        Next
                    End If
                End If
                [ctype] = [ctype].Superclass
            Loop
        End If
    End Sub


    ''' <summary>
    ''' Looks only at an attribute block that begins at the first token and scans it up to its
    ''' closing token, matching DllImport case-insensitively, either bare or prefixed by any of
    ''' three namespace forms. Any other shape leaves IsExternalRoutine False.
    ''' </summary>
    Public Sub CheckForExternalRoutine()
        If Tokens(0).IsAttributeStartToken() Then
            For i As Integer = 1 To TokenCount() - 1
                If Tokens(i).IsAttributeEndToken() Then Exit For ' VB.NET compiler doesn't seem to output warning for DLLIMPORT in <> brackes if not the first attribute, or possibly it does and stops execution
                If Tokens(i).Value.ToUpper() = "DLLIMPORT" OrElse Tokens(i).Value.ToUpper() = "SYSTEM.RUNTIME.INTEROPSERVICES.DLLIMPORT" OrElse Tokens(i).Value.ToUpper() = "RUNTIME.INTEROPSERVICES.DLLIMPORT" OrElse Tokens(i).Value.ToUpper() = "INTEROPSERVICES.DLLIMPORT" Then
                    IsExternalRoutine = True
                    Return
                End If
            Next
        End If
        IsExternalRoutine = False
    End Sub


    ''' <summary>
    ''' False whenever the line has no attributes; the constructor relies on this to decide project
    ''' registration.
    ''' </summary>
    Public Function IsExtensionMethod() As Boolean
        If Attributes IsNot Nothing Then Return Attributes.HasExtensionAttribute
        Return False
    End Function

    Protected Sub ForceShadowsIfImplementingMethodRenamed()
    End Sub

    ''' <summary>
    ''' Interface members get their modifiers without visibility, because C# interface members carry
    ''' no access modifier. If conversion throws, s has not been assigned yet, so the result is "".
    ''' </summary>
    Protected Function ModifiersToTargetLanguage(ByVal modifierTokens As ModifierTokenCollection) As String
        If modifierTokens Is Nothing Then Return ""
        Dim s As String = ""
        Try
            If IsInterfaceMemberLine() Then
                s = modifierTokens.ToTargetLanguageWithoutVisibility()
            Else
                s = modifierTokens.ToTargetLanguage
            End If
            Return s
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try
    End Function

    Protected Function ModifiersToTargetLanguage() As String
        Return ModifiersToTargetLanguage(Modifiers)
    End Function


    ''' <summary>
    ''' Precedence is the declared As type first, then a tuple definition on projects passing the
    ''' version check, then "object". A declared type becomes "dynamic" when
    ''' ShouldOutputTypeAsDynamic allows it; otherwise its text is followed by any generic and array
    ''' suffixes, in that order. A tuple likewise takes any array suffix.
    ''' </summary>
    Public Function ReturnTypeString() As String
        Dim sb As New System.Text.StringBuilder

        If [Type] IsNot Nothing Then
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso ShouldOutputTypeAsDynamic() Then
                sb.Append("dynamic")
            Else
                sb.Append([Type].ToTargetLanguage())
                If ReturnGenericDefinition IsNot Nothing Then
                    sb.Append(ReturnGenericDefinition.ToTargetLanguage())
                End If
                If ArrayDefinition IsNot Nothing Then
                    sb.Append(ArrayDefinition.ToTargetLanguage())
                End If
            End If
        ElseIf CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater() AndAlso TupleDefinitions IsNot Nothing Then
            sb.Append(TupleDefinitions.ToTargetLanguage)
            If ArrayDefinition IsNot Nothing Then
                sb.Append(ArrayDefinition.ToTargetLanguage())
            End If
        Else
            ' With no As clause and no usable tuple, VB's implicit Object return type is written
            ' as "object".
            sb.Append("object")
        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Returns True only when the setting is on, the type translates to exactly "object", there is
    ''' no generic or array suffix, and the target framework supports dynamic. A True result also
    ''' makes sure the C# runtime library is loaded, so asking the question commits the project to
    ''' it. A missing type throws here, and that exception is reported and gives False.
    ''' </summary>
    Public Function ShouldOutputTypeAsDynamic() As Boolean
        Try
            If Not ApplicationSettings.UseDynamicKeyword Then Return False

            If [Type].ToTargetLanguage <> "object" Then Return False
            If ReturnGenericDefinition IsNot Nothing OrElse ArrayDefinition IsNot Nothing Then Return False
            If Not Project.TargetFrameworkSupportsDynamic Then Return False

            Project.EnsureCSharpDLLIsLoaded()
            Return True
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a name that is neither an identifier of the routine nor one issued earlier, and
    ''' records it. For example, "list&lt;int&gt;" is first cut to "list" on projects passing the
    ''' version check. If "list" is taken and "list2" is free, the result is "list2". On an
    ''' exception, the desired name is returned unrecorded, possibly already trimmed.
    ''' </summary>
    Public Function MakeTempVarName(ByVal desiredName As String) As String
        Try
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
                ' InStr is 1-based, so the cut happens only when at least one character precedes
                ' "<"; a name starting with "<" is kept whole.
                Dim assignmentPos As Integer = InStr(desiredName, "<")
                If assignmentPos > 1 Then
                    desiredName = Left(desiredName, assignmentPos - 1)
                End If
            End If
            Dim fixedTempVariableName As String = FixTempVariableName(desiredName)


            If Not Identifiers().ContainsIdentifier(fixedTempVariableName) AndAlso Not TempVarNames.ContainsKey(fixedTempVariableName) Then
                TempVarNames.Add(fixedTempVariableName, fixedTempVariableName)
                Return fixedTempVariableName
            End If

            ' Numbering starts at 2, so the second copy of a name reads as name2;
            ' MakeUniqueDelegateTypeName starts at 1 instead.
            Dim i As Integer = 2
            While TempVarNames.ContainsKey(fixedTempVariableName & i.ToString()) OrElse Identifiers().ContainsIdentifier(fixedTempVariableName & i.ToString())
                i += 1
            End While

            Dim newVarName = fixedTempVariableName & i.ToString()
            TempVarNames.Add(newVarName, newVarName)

            Return newVarName
        Catch ex As Exception
            HandleException(ex)
            Return desiredName
        End Try
    End Function

    ''' <summary>
    ''' Creates the two-way links between jump lines and labels; the label-side lists GotoLines,
    ''' OnErrorGotoLines and ResumeLines feed the On Error range analysis. A Goto or Resume without
    ''' a matching label keeps a Nothing link, and any exception is reported and ends the remaining
    ''' linking.
    ''' </summary>
    Public Sub AssociateGotosAndLabels()
        Try
            For Each gl As GotoLine In AllGotoLines().Contents
                Dim ll As LabelLine = gl.MatchingLabelLine()
                gl.LabelLine = ll
                If ll IsNot Nothing Then ll.GotoLines.Add(gl)
            Next

            For Each ogll As OnErrorGotoLabelLine In AllOnErrorGotoLabelLines().Contents
                Dim ll As LabelLine = ogll.MatchingLabelLine()
                ogll.LabelLine = ll
                ll.OnErrorGotoLines.Add(ogll)
            Next

            For Each rl As ResumeLine In AllResumeLines().Contents
                Dim ll As LabelLine = rl.MatchingLabelLine()
                rl.LabelLine = ll
                If ll IsNot Nothing Then ll.ResumeLines.Add(rl)
            Next

        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the On Error pipeline in a fixed order: build ranges, drop nested ranges, merge
    ''' dependent ranges, flag unconvertible ranges, classify On Error Goto 0 lines, then decide
    ''' inlining. Merging works on the outermost ranges, so nested ones are removed first. Flagging
    ''' runs after merging so merged ranges are judged whole. Inlining reads the unconvertible
    ''' flags, so it runs last.
    ''' </summary>
    Public Sub ProcessOnErrorGotoLines()
        Try

            Dim gotoLabelLines As LineCollection = OnErrorGotoLabelLines
            ' Without any On Error Goto label line, every On Error Goto 0 line has nothing to
            ' reset, so each is marked NoEffect and the range lists are left as they were.
            If Not gotoLabelLines.ContentsCount() > 0 Then
                For Each oegzl As OnErrorGotoZeroLine In AllOnErrorGotoZeroLines().Contents
                    oegzl.ConversionState = OnErrorGotoZeroConversionStateEnum.NoEffect
                Next
                Return
            End If

            OnErrorLineRanges = New ArrayList
            For Each ogll As OnErrorGotoLabelLine In gotoLabelLines.Contents
                Dim err As New OnErrorLineRange(ogll)
                OnErrorLineRanges.Add(err)
            Next
            ErrorHandlerLineRanges = New ArrayList
            ' A handler range is built only for labels that AssociateGotosAndLabels linked to at
            ' least one On Error Goto line.
            For Each ll As LabelLine In AllLabelLines().Contents
                If ll.OnErrorGotoLines.Count > 0 Then
                    Dim ehlr As New ErrorHandlerLineRange(ll)
                    ErrorHandlerLineRanges.Add(ehlr)
                End If
            Next

            RemoveOverlappedOnErrorGotoRanges()

            CombineOnErrorGotoRanges()

            SetNonConvertableOnErrorGotoRanges()

            ' Only lines still Unknown are classified. One inside any surviving range becomes
            ' Complex and keeps the last range that contains it, because the loop does not stop at
            ' the first; all others become NoEffect.
            For Each oegzl As OnErrorGotoZeroLine In AllOnErrorGotoZeroLines().Contents
                If oegzl.ConversionState = OnErrorGotoZeroConversionStateEnum.Unknown Then
                    For Each oler As OnErrorLineRange In OnErrorLineRanges
                        If oler.IsInsideOfRange(oegzl) Then
                            oegzl.ConversionState = OnErrorGotoZeroConversionStateEnum.Complex
                            oegzl.OnErrorLineRange = oler
                        End If
                    Next
                    If oegzl.ConversionState = OnErrorGotoZeroConversionStateEnum.Unknown Then
                        oegzl.ConversionState = OnErrorGotoZeroConversionStateEnum.NoEffect
                    End If
                End If
            Next

            CheckIfErrorHandlersCanBeInlined()
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats single merges until a pass changes nothing; each pass starts over because the list
    ''' may have shrunk.
    ''' </summary>
    Private Sub CombineOnErrorGotoRanges()
        Try
            Do While CombineOnErrorGotoRange()
            Loop
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes at most one change per call and returns True right after it, so the enumeration never
    ''' continues over a list that RemoveOverlappedOnErrorGotoRanges has just altered. A pair is
    ''' only tried when r2 begins after r1.
    ''' </summary>
    Private Function CombineOnErrorGotoRange() As Boolean
        Try
            For Each r1 As OnErrorLineRange In OnErrorLineRanges
                For Each r2 As OnErrorLineRange In OnErrorLineRanges
                    If r2.BeginningLine.LineNumber > r1.BeginningLine.LineNumber Then
                        If ShouldCombineOnErrorGotoRanges(r1, r2) Then
                            If r1.BeginningLine.Parent Is r2.BeginningLine.Parent Then
                                r1.EndingLine = r2.EndingLine
                                r1.RequiresVariableToConvert = True
                                RemoveOverlappedOnErrorGotoRanges()
                                If r1.IsUnconvertable OrElse r2.IsUnconvertable Then
                                    r1.IsUnconvertable = True
                                    r2.IsUnconvertable = True
                                End If
                            Else
                                ' Different parents cannot be merged. Both ranges are flagged, and
                                ' the failed pair is recorded so ShouldCombineOnErrorGotoRanges
                                ' rejects it next time, which lets the outer loop end.
                                r1.IsUnconvertable = True
                                r2.IsUnconvertable = True
                                r1.FailedCombinationAttempts.Add(r2)
                            End If
                            Return True
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Two ranges must be merged when either one holds the definition of a variable the other
    ''' refers to, or a Goto in either one targets a label inside the other; a pair that already
    ''' failed to merge is never retried.
    ''' </summary>
    Private Function ShouldCombineOnErrorGotoRanges(ByVal r1 As OnErrorLineRange, ByVal r2 As OnErrorLineRange) As Boolean
        Try
            If r1.FailedCombinationAttempts.Contains(r2) Then Return False
            For Each dl As LogicalLine In r1.ReferencedVariableDefinitionLines().Contents
                If r2.IsInsideOfRange(dl) Then
                    Return True

                End If

            Next

            For Each dl As LogicalLine In r2.ReferencedVariableDefinitionLines().Contents
                If r1.IsInsideOfRange(dl) Then Return True
            Next

            For Each gl As GotoLine In r1.GotoLines
                If r2.IsInsideOfRange(gl.LabelLine) Then Return True
            Next

            For Each gl As GotoLine In r2.GotoLines
                If r1.IsInsideOfRange(gl.LabelLine) Then Return True
            Next

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Compares each range only with ranges listed after it; one whose line span lies inside an
    ''' earlier range, ends included, is absorbed. Its On Error Goto line is pointed at the outer
    ''' range, and its unconvertible flag is passed upward. An earlier range nested inside a later
    ''' one is not removed by this test.
    ''' </summary>
    Private Sub RemoveOverlappedOnErrorGotoRanges()
        Try
            Dim toRemove As New ArrayList
            For i As Integer = 0 To OnErrorLineRanges.Count - 1
                Dim r1 As OnErrorLineRange = CType(OnErrorLineRanges.Item(i), OnErrorLineRange)
                For j As Integer = i + 1 To OnErrorLineRanges.Count - 1
                    Dim r2 As OnErrorLineRange = CType(OnErrorLineRanges.Item(j), OnErrorLineRange)
                    If r2.BeginningLine.LineNumber >= r1.BeginningLine.LineNumber AndAlso r2.EndingLine.LineNumber <= r1.EndingLine.LineNumber AndAlso Not r1 Is r2 Then
                        r2.OnErrorGotoLine.OnErrorLineRange = r1
                        If r2.IsUnconvertable Then
                            r1.IsUnconvertable = True
                        End If
                        toRemove.Add(r2)
                        r1.RequiresVariableToConvert = True
                    End If
                Next
            Next
            ' Removal waits until the index loops finish, because removing inside them would shift
            ' the indexes still being visited.
            For Each oler As OnErrorLineRange In toRemove
                OnErrorLineRanges.Remove(oler)
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A handler can be inlined only when at most one On Error range uses it and the line before
    ''' its label exits the routine, so normal flow cannot fall into it. Every Goto and Resume aimed
    ''' at its labels must also come from inside the handler, and at least one of its On Error
    ''' ranges must be convertible.
    ''' </summary>
    Private Sub CheckIfErrorHandlersCanBeInlined()
        Try
            For Each ehr As ErrorHandlerLineRange In ErrorHandlerLineRanges
                If Not ehr.OnErrorLineRanges.Count > 1 Then 'not dealing with non-one-to-one relationship yet
                    If ehr.LabelLine.PreviousSigificantLine.IsExitFromRoutine() Then
                        For Each ll As LabelLine In ehr.LabelLines
                            For Each gl As GotoLine In ll.GotoLines
                                If Not ehr.IsInsideOfRange(gl) Then ' is this the right test?
                                    ehr.CanBeInlined = False
                                    ' Jumps to the next handler with CanBeInlined left False.
                                    GoTo NextRange
                                End If
                            Next
                            For Each rl As ResumeLine In ll.ResumeLines
                                If Not ehr.IsInsideOfRange(rl) Then
                                    ehr.CanBeInlined = False
                                    GoTo NextRange
                                End If
                            Next
                        Next

                        ' Starts as True, so a handler with no associated On Error ranges is
                        ' treated as bad and is not inlined.
                        Dim badEHR As Boolean = True

                        For Each oler As OnErrorLineRange In ehr.OnErrorLineRanges
                            If Not oler.IsUnconvertable Then badEHR = False
                        Next
                        If badEHR Then
                            ehr.CanBeInlined = False
                        Else
                            ehr.CanBeInlined = True
                        End If
                    Else
                        ehr.CanBeInlined = False
                    End If
                Else
                    ehr.CanBeInlined = False
                End If
NextRange:
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs five independent tests that can only set IsUnconvertable, never clear it; four of them
    ''' skip ranges that are already flagged.
    ''' </summary>
    Private Sub SetNonConvertableOnErrorGotoRanges()
        SetNonConvertableForGotoFromEhBackIntoBody()
        SetNonConvertableForEhVarDefinedInBody()
        SetNonConvertableForVarDefinedInBodyReferencedOutside()
        SetNonConvertableForGotoFromOnErrorRangeToOutsideOfIt()
        SetNonConvertableForMismatchedParents()
    End Sub

    ''' <summary>
    ''' Flags a range when a variable declared inside it is referenced from any line outside it; the
    ''' first such reference ends the scan for that range.
    ''' </summary>
    Private Sub SetNonConvertableForVarDefinedInBodyReferencedOutside()
        Try
            For Each oler As OnErrorLineRange In OnErrorLineRanges
                If Not oler.IsUnconvertable Then
                    For Each ll As LogicalLine In oler.AllLogicalLines.Contents
                        If ll.IsVariableConstantDeclarationLine Then
                            Dim vdl As VariableConstantDeclarationLine = CType(ll, VariableConstantDeclarationLine)
                            For Each vcd As VariableConstantDefinition In vdl.Definitions.Contents
                                For Each t As Term In vcd.Name.References.Contents
                                    If Not oler.IsInsideOfRange(t.LogicalLine) Then
                                        oler.IsUnconvertable = True
                                        GoTo NextOnErrorGotoRange
                                    End If
                                Next
                            Next
                        End If
                    Next
                End If


NextOnErrorGotoRange:
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When a handler refers to a variable whose definition lies inside an On Error range, that
    ''' range is flagged and the handler is barred from inlining, whatever earlier tests decided.
    ''' </summary>
    Private Sub SetNonConvertableForEhVarDefinedInBody()
        Try
            For Each ehr As ErrorHandlerLineRange In ErrorHandlerLineRanges
                For Each vdll As LogicalLine In ehr.ReferencedVariableDefinitionLines.Contents
                    For Each oer As OnErrorLineRange In OnErrorLineRanges
                        If oer.IsInsideOfRange(vdll) Then
                            oer.IsUnconvertable = True
                            ehr.CanBeInlined = False
                        End If
                    Next

                Next
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flags a range whose On Error Goto target label sits in a different parent block than the On
    ''' Error Goto line itself.
    ''' </summary>
    Private Sub SetNonConvertableForMismatchedParents()
        Try
            For Each oler As OnErrorLineRange In OnErrorLineRanges
                If Not oler.IsUnconvertable Then
                    If Not oler.IsUnconvertable Then
                        For Each ll As LabelLine In oler.OnErrorGotoLabelLineTargets
                            If ll.Parent IsNot oler.OnErrorGotoLine.Parent Then
                                oler.IsUnconvertable = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' A Goto from inside a range to a label outside it is tolerated only when that label belongs
    ''' to an error handler; any other exit flags the range and stops scanning its Gotos. Gotos with
    ''' no linked label are ignored.
    ''' </summary>
    Private Sub SetNonConvertableForGotoFromOnErrorRangeToOutsideOfIt()
        Try
            For Each oler As OnErrorLineRange In OnErrorLineRanges
                If Not oler.IsUnconvertable Then
                    For Each gl As GotoLine In oler.GotoLines()
                        Dim gll As LabelLine = gl.LabelLine
                        If gll IsNot Nothing AndAlso Not oler.IsInsideOfRange(gll) Then
                            Dim labelName As String = gll.Name.Value.ToUpper()
                            For Each ehr As ErrorHandlerLineRange In ErrorHandlerLineRanges
                                If ehr.LabelLine.MatchesLabel(labelName) Then
                                    GoTo NextGL
                                End If
                            Next
                            oler.IsUnconvertable = True
                            Exit For
                        End If
NextGL:
                    Next
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects every label that a handler jumps to with Goto or Resume, then flags any range that
    ''' contains a label of the same name. For example, a handler that resumes at a label placed
    ''' inside the guarded body makes that body's range unconvertible.
    ''' </summary>
    Private Sub SetNonConvertableForGotoFromEhBackIntoBody()
        Dim ehLabels As New ArrayList
        For Each ehr As ErrorHandlerLineRange In ErrorHandlerLineRanges
            For Each gl As GotoLine In ehr.GotoLines
                If gl.LabelLine IsNot Nothing Then ehLabels.Add(gl.LabelLine)
            Next
            For Each rl As ResumeLine In ehr.ResumeLines
                If rl.LabelLine IsNot Nothing Then ehLabels.Add(rl.LabelLine)
            Next
        Next

        For Each oler As OnErrorLineRange In OnErrorLineRanges
            If Not oler.IsUnconvertable Then
                For Each ll As LabelLine In oler.LabelLines()
                    For Each lla As LabelLine In ehLabels
                        If lla.MatchesLabel(ll.Name.Value) Then
                            oler.IsUnconvertable = True
                        End If
                    Next
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the first range that contains the line, or Nothing when ranges were never built or
    ''' none contains it.
    ''' </summary>
    Public Function ContainingOnErrorLineRange(ByVal l As LogicalLine) As OnErrorLineRange
        If OnErrorLineRanges Is Nothing Then Return Nothing
        For Each oler As OnErrorLineRange In OnErrorLineRanges
            If oler.IsInsideOfRange(l) Then Return oler
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes nothing for ordinary routines. For extension methods it writes "this " plus the
    ''' extension argument, and adds ", " only when argumentList is non-empty, so a lone extension
    ''' argument gets no trailing comma.
    ''' </summary>
    Protected Sub AppendExtensionArgument(s As System.Text.StringBuilder, argumentList As String)

        If IsExtensionMethod() Then
            s.Append("this ")
            s.Append(ExtensionArgument.ToTargetLanguage())
            If argumentList <> "" Then s.Append(", ")
        End If
    End Sub


    ''' <summary>
    ''' For each inferred-type local whose initial value is a lambda with parenthesized parameters,
    ''' generates a named delegate type and stores its name on the variable. A multi-line lambda, on
    ''' projects passing the version check, is read from its first inner line, which must start with
    ''' Function or Sub. The return type is void for Sub lambdas, the routine's ReturnTypeString
    ''' when that line is a routine line, and object otherwise.
    ''' </summary>
    Public Sub ProcessImplicitlyDefinedLambdaExpressions()
        For Each vdl As VariableDeclarationLine In AllVariableDeclarationLines.Contents
            If vdl.Definitions IsNot Nothing Then
                For Each vc As VariableDefinition In vdl.Definitions.Contents
                    ' An empty DelegateType marks variables not yet handled, so running this again
                    ' does not create a second delegate for the same variable.
                    If vc.HasInitialValue AndAlso vc.IsInferredType AndAlso vc.DelegateType = "" Then
                        Dim firstToken As Token = vc.Value.First
                        Dim mustStartWithFunction As Boolean = False
                        Dim target As LogicalLine = vdl
                        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() AndAlso firstToken.IsMultiLineLambdaToken Then
                            Dim vbf As VBFile = CType(firstToken, MultiLineLambdaToken).VbFile

                            If vbf IsNot Nothing AndAlso vbf.LogicalLines.ContentsCount > 0 Then

                                Dim ll As LogicalLine = vbf.LogicalLines(0)
                                If ll.LogicalTokenCount > 0 Then
                                    firstToken = ll.FirstLogicalToken
                                    If firstToken.IsFunctionToken OrElse firstToken.IsSubToken Then
                                        mustStartWithFunction = True
                                        target = ll
                                    End If
                                End If
                            End If
                        End If
                        If firstToken IsNot Nothing Then
                            If firstToken.IsLambdaRoutineToken OrElse mustStartWithFunction Then
                                If firstToken.NextLogicalToken IsNot Nothing AndAlso firstToken.NextLogicalToken.IsLeftParenToken Then
                                    Dim paren As LeftParenToken = CType(firstToken.NextLogicalToken, LeftParenToken)
                                    Dim paramrp As RightParenToken = paren.MatchingRightParenToken

                                    If paramrp IsNot Nothing Then

                                        ' The parameter list spans the tokens strictly between the
                                        ' parentheses, hence the +1 and -1 on the indexes.
                                        Dim params As New ArgumentDefinitionCollection(target, paren.LogicalLineIndex + 1, paramrp.LogicalLineIndex - 1)
                                        Dim returnType As String = "delegate "
                                        If firstToken.IsLambdaSubToken OrElse firstToken.IsSubToken Then
                                            returnType &= "void "
                                        ElseIf firstToken.LogicalLine.IsRoutineLineAbstract Then
                                            returnType &= CType(firstToken.LogicalLine(), RoutineLineAbstract).ReturnTypeString() & " "
                                        Else
                                            returnType &= "object "
                                        End If
                                        ' A variable f gives "delegate_f", or "delegate_f1" when
                                        ' that name is already used.
                                        Dim delegateName As String = MakeUniqueDelegateTypeName("delegate_" & vc.Name.ToTargetLanguage())
                                        returnType &= delegateName
                                        returnType &= "(" & params.ToTargetLanguage() & ");"

                                        vc.DelegateType = delegateName

                                        If Not DelegateTypes.ContainsKey(delegateName) Then DelegateTypes.Add(delegateName, returnType)
                                    End If
                                End If

                            End If
                        End If
                    End If

                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes each stored declaration on its own line followed by an explanatory note, then one
    ''' blank line, and nothing at all when no delegates were generated. Hashtable enumeration order
    ''' is not insertion order, so the order of the declarations is not fixed.
    ''' </summary>
    Protected Sub OutputDelegateTypeDefinitions(sb As System.Text.StringBuilder)
        If DelegateTypes.Count = 0 Then Return
        For Each item As String In DelegateTypes.Values
            item &= " // LorneRex Note: Generated to prevent error when assigning lambda expression to implicitly typed local variable."
            sb.Append(item).Append(vbCrLf)
        Next
        sb.Append(vbCrLf)
    End Sub

    ''' <summary>
    ''' Returns the base name when neither the delegate table nor the routine's identifiers hold it;
    ''' otherwise it appends 1, 2, … until a free name is found, so "delegate_f" becomes
    ''' "delegate_f1" and then "delegate_f2".
    ''' </summary>
    Private Function MakeUniqueDelegateTypeName(baseName As String) As String
        Dim num As Integer = 1
        If Not DelegateTypes.ContainsKey(baseName) AndAlso Not Identifiers.ContainsIdentifier(baseName) Then Return baseName
        Dim newName As String = baseName & num
        Do While DelegateTypes.ContainsKey(newName) OrElse Identifiers.ContainsIdentifier(newName)
            num += 1
            newName = baseName & num
        Loop
        Return newName
    End Function


    ''' <summary>
    ''' For each implemented member name that differs from this routine's name, looks for another
    ''' routine in the same type with that name and identical argument types. If one exists, it is
    ''' renamed to the name plus a number, along with its references. For example, DoIt implementing
    ''' IFoo.Run while a compatible Run exists turns that Run into Run1 when Run1 is free.
    ''' </summary>
    Public Sub RenameInterfaceRoutineNameConflicts()
        Try
            If [Implements] Is Nothing Then Return

            For Each implName As String In [Implements].NamesToTargetLanguage
                If implName = Name.ToTargetLanguage() Then ' was getting an issue in the command line conversion when methods were named with the _ tacked on but it wasn't necessary
                    Continue For
                End If

                Dim tl As TypeLine = ContainingTypeLine()
                If tl Is Nothing Then Continue For

                Dim interfaceMemberBeingImplemented As RoutineLineAbstract = tl.ChildRoutineNamed(implName)

                ' Without the IsNot Me check a routine could rename itself.
                If interfaceMemberBeingImplemented IsNot Nothing AndAlso interfaceMemberBeingImplemented IsNot Me Then
                    If ArgumentsCompatableWith(interfaceMemberBeingImplemented) Then
                        Dim newName As String = MakeNewRoutineName(tl, implName)
                        interfaceMemberBeingImplemented.Name.Value = newName
                        interfaceMemberBeingImplemented.RenameRoutineAndAllReferences(newName)
                    End If
                End If
            Next
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compatible means the same number of arguments and the same target-language type text at each
    ''' position; argument names are ignored.
    ''' </summary>
    Private Function ArgumentsCompatableWith(rl As RoutineLineAbstract) As Boolean
        If Arguments.ContentsCount() <> rl.Arguments.ContentsCount() Then Return False
        For i As Integer = 0 To Arguments.ContentsCount - 1
            Dim arg As ArgumentDefinition = CType(Arguments(i), ArgumentDefinition)
            Dim otherArg As ArgumentDefinition = CType(rl.Arguments(i), ArgumentDefinition)

            If arg.TypeToTargetLanguage <> otherArg.TypeToTargetLanguage Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' The Overrides modifier is removed because the new name no longer matches the base member.
    ''' References in interface member lines and references resolved as preceding expressions keep
    ''' the old name.
    ''' </summary>
    Protected Sub RenameRoutineAndAllReferences(newName As String)
        Name.Value = newName
        Modifiers.DeleteOverrides()
        For Each reference As Term In Name.References.Contents
            If Not reference.LogicalLine.IsInterfaceMemberLine AndAlso reference.ResolutionType <> ModResolutionTypes.ResolutionType.PRECEEDING_EXPRESSION Then
                reference.Name = newName
            End If
        Next
    End Sub


    ''' <summary>
    ''' Tries originalName1, originalName2, … and returns the first name the type line has no
    ''' routine for.
    ''' </summary>
    Private Function MakeNewRoutineName(targetTypeLine As TypeLine, originalName As String) As String
        Dim i As Integer = 1
        Dim newName As String

        Do
            newName = originalName & i
            If targetTypeLine.ChildRoutineExists(newName) = False Then Exit Do
            i += 1
        Loop

        Return newName
    End Function


    ''' <summary>
    ''' For each Implements clause whose member name differs from the routine name, or for any
    ''' clause of a MustOverride routine, emits an extra declaration under the full interface name
    ''' plus a stub body. A leading "get_" is dropped first: Mid is 1-based, so position 5 turns
    ''' "get_Count" into "Count". Overrides is removed for good, while MustOverride is taken off
    ''' only while the stub is written and then put back.
    ''' </summary>
    Protected Function RoutineNamesForDifferentNamedInterfaces() As String
        If [Implements] Is Nothing Then Return String.Empty

        Dim s As New System.Text.StringBuilder()
        Dim collectionIndex As Integer = 0

        For Each implem As ImplementsClause In [Implements].Contents

            Dim implName As String = implem.NameToTargetLanguage

            If implName Like "get_*" Then
                implName = Mid(implName, 5)
            End If

            Modifiers.DeleteOverrides()
            Dim reAddMustOverride As MustOverrideToken = Nothing
            Dim reAddPublic As PublicToken = Nothing
            If Modifiers.IsMustOverride Then
                reAddMustOverride = Modifiers.MustOverrideToken()
                Modifiers.DeleteMustOverride
            End If

            Dim originalNameValue As String = Name.ToTargetLanguage()
            Dim nameChanged As Boolean = False

            ' A name differing only in case is changed to the interface spelling. For a
            ' non-MustOverride routine the names then match, the stub block below is skipped and
            ' the rename stays. For a MustOverride routine the stub is written and the old name is
            ' restored afterwards.
            If implName <> Name.ToTargetLanguage AndAlso implName.ToUpper = Name.ToTargetLanguage.ToUpper Then
                If reAddMustOverride IsNot Nothing Then
                    Name.Value = implName
                Else
                    RenameRoutineAndAllReferences(implName)
                End If
                nameChanged = True
            End If

            If reAddMustOverride IsNot Nothing OrElse implName <> Name.ToTargetLanguage Then
                reAddPublic = Nothing

                ' collectionIndex keeps each clause paired with its full interface name at the
                ' same position.
                Dim fullInterfaceName As String = [Implements].FullInterfaceNameFor(collectionIndex)

                ' A dotted full interface name means an explicit implementation, which C# writes
                ' without an access modifier. Public is removed for the stub and added back
                ' afterwards unless something else made the routine public again.
                If InStr(fullInterfaceName, ".") <> 0 Then
                    reAddPublic = Modifiers.PublicToken
                    Modifiers.DeletePublic()
                End If

                s.Append(ToTargetLanguageForName(fullInterfaceName))
                s.Append(vbNewLine)
                AddInterfaceStubBody(s, originalNameValue)
                If reAddPublic IsNot Nothing AndAlso Not Modifiers.IsPublic Then
                    Modifiers.Add(reAddPublic)
                End If

                If reAddMustOverride IsNot Nothing Then
                    Modifiers.Add(reAddMustOverride)
                End If

                If nameChanged Then
                    Name.Value = originalNameValue
                End If
            End If

            collectionIndex += 1
        Next
        Return s.ToString()
    End Function

    ''' <summary>
    ''' With a qualified interface name, visibility is dropped unless the text contains "
    ''' MUSTOVERRIDE " with spaces on both sides, so a MustOverride at the very start of the text
    ''' does not count. With an unqualified name and no modifiers at all, Public is forced.
    ''' </summary>
    Protected Sub DeleteVisibilityIfFullyQualifiedInterfaceName(ByVal interfaceName As String)
        If IsFullyQualifiedInterfaceName(interfaceName) AndAlso InStr(Text.ToUpper(), " MUSTOVERRIDE ") = 0 Then 'must override with default public doesn't want to have it specific
            Modifiers.DeleteVisibility()
        ElseIf Modifiers IsNot Nothing AndAlso Modifiers.ContentsCount = 0 AndAlso Not IsFullyQualifiedInterfaceName(interfaceName) Then
            Modifiers.ForcePublic() 'add private to protected ImplementedRoutine()
        End If
    End Sub

    ''' <summary>
    ''' True only when there is at least one Implements clause and the name contains a dot;
    ''' "IFoo.Run" is qualified, "Run" is not.
    ''' </summary>
    Protected Function IsFullyQualifiedInterfaceName(ByVal interfaceName As String) As Boolean
        If [Implements].ContentsCount() > 0 AndAlso InStr(interfaceName, ".") > 0 Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Takes the first token of the first Implements clause and returns the segment after its last
    ''' dot, so "Ns.IFoo.Run" gives "Run". Anything else, including an exception, gives "".
    ''' </summary>
    Public Function ImplementedName() As String
        Try

            Dim clauses As ImplementsClauses = [Implements]
            If clauses Is Nothing Then Return ""
            If clauses.ContentsCount = 0 Then Return ""
            Dim cs As ImplementsClause = CType(clauses(0), ImplementsClause)
            If cs Is Nothing Then Return ""
            If cs.ContentsCount = 0 Then Return ""
            Dim itoken As Token = CType(cs(0), Token)
            If itoken.IsInterfaceReferenceToken Then
                Dim bits() As String = Split(CType(itoken, InterfaceReferenceToken)(0), ".")
                Return bits(UBound(bits))
            End If
            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function


    Public Function OptionalDateParameterInitialization() As String
        If ContainingInterfaceLine() IsNot Nothing OrElse (Modifiers IsNot Nothing AndAlso Modifiers.IsMustInherit()) OrElse Arguments Is Nothing Then Return ""
        Dim s As String = ""
        For Each arg As ArgumentDefinition In Arguments.Contents
            If arg.IsOptional AndAlso IsDateType(arg.TypeToTargetLanguage) Then
                Dim a As String = arg.Name.ToTargetLanguage()
                Dim c1 As String = "// LorneRex Note: " & a & " assigned to default value below, since optional parameter values must be static and C# doesn't support date literals."
                Dim c2 As String = "if (" & a & " == default(DateTime))"
                Dim c3 As String = a & " = " & arg.DefaultValue() & ";"
                s &= vbNewLine & c1 & vbNewLine & c2 & vbNewLine & c3 & vbNewLine
            End If
        Next
        Return s
    End Function

    ''' <summary>
    ''' True only when the token just before the routine name reports itself as Iterator; a missing
    ''' name or missing previous token gives False through the null-conditional chain.
    ''' </summary>
    Public Overrides Property IsIterator() As Boolean
        Get
            Return If(Name?.PrevLogicalToken?.IsIterator, False)
        End Get
        Set(value As Boolean)
        End Set
    End Property
End Class
