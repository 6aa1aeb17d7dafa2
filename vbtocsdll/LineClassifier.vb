''' <summary>
''' Turns an UndefinedLine into a specific LogicalLine subclass by choosing which line class to
''' build around it. Two shared read-only properties do the work. Classify first dispatches on the
''' line's first keyword, and sometimes its second, then tries each line class's Match test in a
''' fixed order. Classify2 asks ModCDll.ClassifyLogicalLine for a LineTypes code, using the parent
''' line's type, and maps that code to a class; it sends blank-coded lines that still hold text back
''' to Classify. When no class is found, the UndefinedLine itself is returned, optionally after a
''' CannotClassifyLine conversion event is raised on the line's project.
''' </summary>
Public NotInheritable Class LineClassifier
    Inherits Classifier

    ''' <summary>
    ''' Acts as a shared function with arguments and keeps no state. Each call returns either a new
    ''' line object wrapping undefinedLine or undefinedLine itself. Lines whose parent is an enum
    ''' line take a short path. All other lines are tried by leading keyword, then by a fixed
    ''' sequence of Match tests, and last by a trailing-parenthesis check. Pass False for
    ''' raiseErrorEvents to classify without reporting failures.
    ''' </summary>
    Public Shared ReadOnly Property Classify(ByVal undefinedLine As UndefinedLine,
                                             Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Get
        ' Enum bodies are classified separately unless the trimmed text starts with "#". Appending
        ' a space gives Strings.Left a character to take. For example, "Red = 1" inside an enum
        ' yields "R" and takes the enum path. "  #If DEBUG Then" yields "#" and takes the general
        ' path, so directives inside an enum are still recognized.
        If Not undefinedLine.Parent Is Nothing AndAlso undefinedLine.Parent.IsEnumLine AndAlso Strings.Left(String.Concat(
            undefinedLine.Text.Trim, " "), 1) <> "#" Then
            ' Inside an enum only four kinds are told apart. End Enum is tested before the
            ' catch-all so the closing line is not taken as a member.
            If AttributeLine.Match(undefinedLine) Then
                Return New AttributeLine(undefinedLine)
            ElseIf BlankLine.Match(undefinedLine) Then
                Return New BlankLine(undefinedLine)
            ElseIf CommentLine.Match(undefinedLine) Then
                Return New CommentLine(undefinedLine)
            ElseIf EndEnumLine.Match(undefinedLine) Then
                Return New EndEnumLine(undefinedLine)
            Else
                ' Anything else in an enum body, such as "Green" or "Blue = 4", becomes a member
                ' line without any Match test.
                Return New EnumMemberLine(undefinedLine)
            End If
        Else
            ' Attribute, blank and comment lines are checked before keyword dispatch, so a line
            ' that passes one of these tests never reaches the keyword switch.
            If AttributeLine.Match(undefinedLine) Then
                Return New AttributeLine(undefinedLine)
            ElseIf BlankLine.Match(undefinedLine) Then
                Return New BlankLine(undefinedLine)
            ElseIf CommentLine.Match(undefinedLine) Then
                Return New CommentLine(undefinedLine)
            Else
                ' Dispatches on the first logical token's upper-cased text, so "end if" and "End
                ' If" land in the same arm. An arm that returns only under a condition can end
                ' without returning. Control then leaves the Select and continues to the Match
                ' chain after it.
                Select Case undefinedLine.FirstLogicalToken.Value.ToUpper
                    Case "CASE"
                        Return New CaseLine(undefinedLine)
                    Case "CATCH"
                        Return New CatchLine(undefinedLine)
                    Case "CONTINUE"
                        ' When the project's IsNotVS2003 flag is False, Continue, End Operator,
                        ' End Using and Using lines are not built here and fall through to the
                        ' Match chain instead.
                        If undefinedLine.Project.IsNotVS2003 Then Return New ContinueLine(undefinedLine)
                    Case "DECLARE"
                        ' The Sub form is tested before the Function form. A Declare line that
                        ' matches neither falls through and gets another try at the
                        ' ExternalMethodLine test further down.
                        If ExternalSubLine.Match(undefinedLine) Then
                            Return New ExternalSubLine(undefinedLine)
                        ElseIf ExternalFunctionLine.Match(undefinedLine) Then
                            Return New ExternalFunctionLine(undefinedLine)
                        End If
                    Case "DELEGATE"
                        Return New DelegateLine(undefinedLine)
                    ' Any line starting with Dim becomes a variable declaration here without a
                    ' Match test. Declarations that start with a modifier, such as "Private x As
                    ' Integer", are found later by VariableDeclarationLine.Match.
                    Case "DIM"
                        Return New VariableDeclarationLine(undefinedLine)
                    Case "DO"
                        ' DoLine.Match is tried first, so only a line it rejects can become a
                        ' WhileLine here. A line rejected by both falls through.
                        If DoLine.Match(undefinedLine) Then
                            Return New DoLine(undefinedLine)
                        ElseIf WhileLine.Match(undefinedLine) Then
                            Return New WhileLine(undefinedLine)
                        End If
                    Case "ELSE"
                        Return New ElseLine(undefinedLine)
                    Case "ELSEIF"
                        Return New ElseIfLine(undefinedLine)
                    Case "END"
                        ' A lone End token is the End statement itself. With more tokens, the
                        ' second token names the block being closed: "End Select" gives "SELECT"
                        ' and an EndSelectLine.
                        If undefinedLine.LogicalTokenCount = 1 Then
                            Return New EndLine(undefinedLine)
                        Else
                            ' A second token that is not in this list produces no return, and the
                            ' line falls through to the Match chain.
                            Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                                Case "ADDHANDLER"
                                    Return New EndAddHandlerLine(undefinedLine)
                                Case "CLASS"
                                    Return New EndClassLine(undefinedLine)
                                Case "ENUM"
                                    Return New EndEnumLine(undefinedLine)
                                Case "EVENT"
                                    Return New EndEventLine(undefinedLine)
                                Case "FUNCTION"
                                    Return New EndFunctionLine(undefinedLine)
                                Case "GET"
                                    Return New EndGetLine(undefinedLine)
                                Case "IF"
                                    Return New EndIfLine(undefinedLine)
                                Case "INTERFACE"
                                    Return New EndInterfaceLine(undefinedLine)
                                Case "MODULE"
                                    Return New EndModuleLine(undefinedLine)
                                Case "NAMESPACE"
                                    Return New EndNamespaceLine(undefinedLine)
                                Case "OPERATOR"
                                    If undefinedLine.Project.IsNotVS2003 Then Return New EndOperatorLine(undefinedLine)
                                Case "PROPERTY"
                                    Return New EndPropertyLine(undefinedLine)
                                Case "RAISEEVENT"
                                    Return New EndRaiseEventLine(undefinedLine)
                                Case "REMOVEHANDLER"
                                    Return New EndRemoveHandlerLine(undefinedLine)
                                Case "SELECT"
                                    Return New EndSelectLine(undefinedLine)
                                Case "SET"
                                    Return New EndSetLine(undefinedLine)
                                Case "STRUCTURE"
                                    Return New EndStructureLine(undefinedLine)
                                Case "SUB"
                                    Return New EndSubLine(undefinedLine)
                                Case "SYNCLOCK"
                                    Return New EndSyncLockLine(undefinedLine)
                                Case "TRY"
                                    Return New EndTryLine(undefinedLine)
                                Case "USING"
                                    If undefinedLine.Project.IsNotVS2003 Then Return New EndUsingLine(undefinedLine)
                                Case "WHILE"
                                    Return New EndWhileLine(undefinedLine)
                                Case "WITH"
                                    Return New EndWithLine(undefinedLine)
                            End Select
                        End If
                    Case "ERASE"
                        Return New EraseLine(undefinedLine)
                    ' Both For forms start with the same keyword, so the plain For pattern is
                    ' tested first and For Each second.
                    Case "FOR"
                        If ForLine.Match(undefinedLine) Then
                            Return New ForLine(undefinedLine)
                        ElseIf ForEachLine.Match(undefinedLine) Then
                            Return New ForEachLine(undefinedLine)
                        End If
                    Case "FUNCTION"
                        Return New FunctionLine(undefinedLine)
                    ' A line starting with Get or Set is taken as a property accessor header
                    ' without any Match test.
                    Case "GET"
                        Return New PropertyGetLine(undefinedLine)
                    Case "GOTO"
                        Return New GotoLine(undefinedLine)
                    Case "NEXT"
                        Return New NextLine(undefinedLine)
                    Case "EXIT"
                        ' Exit is dispatched on its second token in the same way as End. An Exit
                        ' target not in this list falls through.
                        Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                            Case "DO"
                                Return New ExitDoLine(undefinedLine)
                            Case "FOR"
                                Return New ExitForLine(undefinedLine)
                            Case "FUNCTION"
                                Return New ExitFunctionLine(undefinedLine)
                            Case "PROPERTY"
                                Return New ExitPropertyLine(undefinedLine)
                            Case "SELECT"
                                Return New ExitSelectLine(undefinedLine)
                            Case "SUB"
                                Return New ExitSubLine(undefinedLine)
                            Case "TRY"
                                Return New ExitTryLine(undefinedLine)
                            Case "WHILE"
                                Return New ExitWhileLine(undefinedLine)
                        End Select
                    Case "INHERITS"
                        Return New InheritsLine(undefinedLine)
                    Case "IMPORTS"
                        Return New ImportsLine(undefinedLine)
                    Case "REDIM"
                        Return New ReDimLine(undefinedLine)
                    Case "RESUME"
                        ' Only a line that passes OnErrorResumeNextLine.Match is built here. Any
                        ' other Resume line continues to the Match chain.
                        If OnErrorResumeNextLine.Match(undefinedLine) Then Return New OnErrorResumeNextLine(undefinedLine)
                    Case "RETURN"
                        Return New ReturnLine(undefinedLine)
                    Case "SELECT"
                        Return New SelectLine(undefinedLine)
                    Case "SET"
                        Return New PropertySetLine(undefinedLine)
                    Case "STOP"
                        Return New StopLine(undefinedLine)
                    Case "TRY"
                        Return New TryLine(undefinedLine)
                    ' Only Strict, Compare and Explicit are recognized. Any other Option line,
                    ' such as Option Infer, falls through to the Match chain, which has no Option
                    ' test, and is left to the later tests.
                    Case "OPTION"
                        Select Case undefinedLine.SecondLogicalToken.Value.ToUpper
                            Case "STRICT"
                                Return New OptionStrictLine(undefinedLine)
                            Case "COMPARE"
                                Return New OptionCompareLine(undefinedLine)
                            Case "EXPLICIT"
                                Return New OptionExplicitLine(undefinedLine)
                        End Select
                    Case "LOOP"
                        Return New LoopLine(undefinedLine)
                    Case "WHILE"
                        Return New WhileLine(undefinedLine)
                    Case "NAMESPACE"
                        Return New NamespaceLine(undefinedLine)
                    Case "IMPLEMENTS"
                        Return New ImplementsLine(undefinedLine)
                    Case "SYNCLOCK"
                        Return New SyncLockLine(undefinedLine)
                    Case "WITH"
                        Return New WithLine(undefinedLine)
                    Case "#REGION"
                        Return New RegionLine(undefinedLine)
                    ' A #End line is tested first as an end of region and then as a conditional
                    ' End If. One that fails both falls through.
                    Case "#END"
                        If EndRegionLine.Match(undefinedLine) Then Return New EndRegionLine(undefinedLine)
                        If ConditionalEndIfLine.Match(undefinedLine) Then Return New ConditionalEndIfLine(undefinedLine)
                    Case "#ELSE"
                        Return New ConditionalElseLine(undefinedLine)
                    Case "#ELSEIF"
                        Return New ConditionalElseIfLine(undefinedLine)
                    Case "#CONST"
                        Return New ConditionalConstantLine(undefinedLine)
                    ' Unlike #Else, #ElseIf and #Const, a #If line must pass its Match test to be
                    ' built here.
                    Case "#IF"
                        If ConditionalIfThenLine.Match(undefinedLine) Then Return New ConditionalIfThenLine(undefinedLine)
                    Case "FINALLY"
                        Return New FinallyLine(undefinedLine)
                    Case "THROW"
                        Return New ThrowLine(undefinedLine)
                    Case "USING"
                        If undefinedLine.Project.IsNotVS2003 Then Return New UsingLine(undefinedLine)
                End Select
            End If
            ' Lines not settled by keyword reach this ordered chain, where the first successful
            ' Match wins. Each Custom handler form is tested before its plain counterpart, so a
            ' line that satisfies both becomes the custom kind.
            If CustomAddHandlerLine.Match(undefinedLine) Then
                Return New CustomAddHandlerLine(undefinedLine)
            ElseIf AddHandlerLine.Match(undefinedLine) Then
                Return New AddHandlerLine(undefinedLine)
            ElseIf CustomRemoveHandlerLine.Match(undefinedLine) Then
                Return New CustomRemoveHandlerLine(undefinedLine)
            ElseIf RemoveHandlerLine.Match(undefinedLine) Then
                Return New RemoveHandlerLine(undefinedLine)
            ElseIf CustomRaiseEventLine.Match(undefinedLine) Then
                Return New CustomRaiseEventLine(undefinedLine)
            ElseIf RaiseEventLine.Match(undefinedLine) Then
                Return New RaiseEventLine(undefinedLine)
            ElseIf ConstantDeclarationLine.Match(undefinedLine) Then
                Return New ConstantDeclarationLine(undefinedLine)
            ElseIf IfThenLine.Match(undefinedLine) Then
                Return New IfThenLine(undefinedLine)
            ElseIf ModuleLine.Match(undefinedLine) Then
                Return New ModuleLine(undefinedLine)
            ElseIf ClassLine.Match(undefinedLine) Then
                Return New ClassLine(undefinedLine)
            ElseIf StructureLine.Match(undefinedLine) Then
                Return New StructureLine(undefinedLine)
            ElseIf EnumLine.Match(undefinedLine) Then
                Return New EnumLine(undefinedLine)
            ElseIf (OnErrorLine.Match(undefinedLine)) Then
                If Not (OnErrorResumeNextLine.Match(undefinedLine)) Then
                    If (OnErrorGotoZeroLine.Match(undefinedLine)) Then
                        Return New OnErrorGotoZeroLine(undefinedLine)
                    ElseIf (OnErrorGotoMinusOneLine.Match(undefinedLine)) Then
                        Return New OnErrorGotoMinusOneLine(undefinedLine)
                    ElseIf (OnErrorGotoLabelLine.Match(undefinedLine)) Then
                        Return New OnErrorGotoLabelLine(undefinedLine)
                    End If
                ElseIf (OnErrorResumeNextLine.Match(undefinedLine)) Then
                    Return New OnErrorResumeNextLine(undefinedLine)
                End If
            End If
            ' Catches Declare statements whose first token is a modifier. For example, "Private
            ' Declare Function ..." starts with Private, so it never reached the DECLARE arm.
            If ExternalMethodLine.Match(undefinedLine) Then
                If ExternalSubLine.Match(undefinedLine) Then
                    Return New ExternalSubLine(undefinedLine)
                ElseIf ExternalFunctionLine.Match(undefinedLine) Then
                    Return New ExternalFunctionLine(undefinedLine)
                End If
            End If
            ' Constructor and destructor patterns come before SubLine. A header that satisfies
            ' both ConstructorLine.Match and SubLine.Match therefore becomes a ConstructorLine.
            If DelegateLine.Match(undefinedLine) Then
                Return New DelegateLine(undefinedLine)
            ElseIf ConstructorLine.Match(undefinedLine) Then
                Return New ConstructorLine(undefinedLine)
            ElseIf DestructorLine.Match(undefinedLine) Then
                Return New DestructorLine(undefinedLine)
            ElseIf SubLine.Match(undefinedLine) Then
                Return New SubLine(undefinedLine)
            ElseIf FunctionLine.Match(undefinedLine) Then
                Return New FunctionLine(undefinedLine)
            ElseIf undefinedLine.Project.IsNotVS2003 AndAlso OperatorLine.Match(undefinedLine) Then
                Return New OperatorLine(undefinedLine)
            ElseIf PropertyLine.Match(undefinedLine) Then
                Return New PropertyLine(undefinedLine)
            ElseIf PropertyGetLine.Match(undefinedLine) Then
                Return New PropertyGetLine(undefinedLine)
            ElseIf PropertySetLine.Match(undefinedLine) Then
                Return New PropertySetLine(undefinedLine)
            ElseIf InterfaceLine.Match(undefinedLine) Then
                Return New InterfaceLine(undefinedLine)
            ElseIf LabelLine.Match(undefinedLine) Then
                Return New LabelLine(undefinedLine)
            ElseIf CustomEventLine.Match(undefinedLine) Then
                Return New CustomEventLine(undefinedLine)
            ElseIf EventLine.Match(undefinedLine) Then
                Return New EventLine(undefinedLine)
            ElseIf VariableDeclarationLine.Match(undefinedLine) Then
                Return New VariableDeclarationLine(undefinedLine)
            ElseIf AssignmentLine.Match(undefinedLine) Then
                Return New AssignmentLine(undefinedLine)
            ElseIf RoutineCallLine.Match(undefinedLine) Then
                Return New RoutineCallLine(undefinedLine)
            Else
                ' As a last resort, a line whose final logical token is a right parenthesis is
                ' still treated as a routine call. For example, "DoWork(a, b)" rejected by
                ' RoutineCallLine.Match ends up here. When LastLogicalToken is Nothing the check
                ' is skipped.
                Dim token As Token
                token = undefinedLine.LastLogicalToken
                If IsNothing(token) = False Then
                    If token.IsRightParenToken Then
                        Return New RoutineCallLine(undefinedLine)
                    End If
                End If
                ' The conversion event carries the line and a message made of the fixed prefix
                ' plus the raw text. With raiseErrorEvents False nothing is reported.
                If raiseErrorEvents = True Then undefinedLine.Project.RaiseConversionEvent(
                    ConversionEventType.CannotClassifyLine, undefinedLine, Nothing, "Cannot Classify Line: " _
                    + undefinedLine.Text)
                ' Returning the UndefinedLine itself rather than Nothing still gives the caller a
                ' LogicalLine. The caller can detect failure by checking whether the result is the
                ' same UndefinedLine.
                Return undefinedLine
            End If
        End If
        End Get
    End Property

    ''' <summary>
    ''' Classifies through ModCDll.ClassifyLogicalLine instead of keyword dispatch. That call
    ''' returns a LineTypes code from the line's token types, its parent's type and its text, and
    ''' the Select below maps each code to a line class. A few codes are refined with Match tests or
    ''' token checks. Blank-coded lines that hold text are passed to Classify. The result is Nothing
    ''' when an ON_ERROR_GOTO_LINE or OPERATOR_LINE code passes none of its checks.
    ''' </summary>
    Public Shared ReadOnly Property Classify2(ByVal undefinedLine As UndefinedLine,
                                              Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        Get
        ' The parent's type gives the classifier context. A top-level line with no parent is
        ' reported as UNDEFINED_LINE.
        Dim parentLineType As LineTypes

        ' Determine the line type of the parent logical line
        Dim parentLine As LogicalLine
        parentLine = undefinedLine.Parent
        If parentLine Is Nothing Then
            parentLineType = LineTypes.UNDEFINED_LINE
        Else
            parentLineType = parentLine.LineType
        End If

        Dim intLineType As LineTypes
        ' The token-type array and its count are passed together, along with the line's text.
        intLineType = ModCDll.ClassifyLogicalLine(undefinedLine.TokenTypes, parentLineType, undefinedLine.NbrTokenTypes,
                                                  undefinedLine.Text)
        ' The code is stored on the line before the adjustment below. The constant override
        ' therefore changes only the local value, not undefinedLine.LineType.
        undefinedLine.LineType = intLineType
        ' ReDim without Preserve discards the token types once they have been used, leaving a
        ' one-element array on the line.
        ReDim undefinedLine.TokenTypes(0)

        ' A line coded as a variable declaration is promoted to a constant when any token is a
        ' ConstToken, as in "Private Const Max As Integer = 10". Tokens is checked for Nothing
        ' first; AndAlso stops at the first False, so AnyTokenIs is never called on Nothing.
        If Not IsNothing(undefinedLine.Tokens) AndAlso undefinedLine.Tokens.AnyTokenIs(GetType(ConstToken)) _
            AndAlso intLineType = LineTypes.VARIABLE_DECLARATION_LINE Then
            intLineType = LineTypes.CONSTANT_DECLARATION_LINE
        End If

        Select Case intLineType
            Case LineTypes.ADD_HANDLER_LINE
                Return New AddHandlerLine(undefinedLine)
            Case LineTypes.ASSIGNMENT_LINE
                Return New AssignmentLine(undefinedLine)
            Case LineTypes.ATTRIBUTE_LINE
                Return New AttributeLine(undefinedLine)
            Case LineTypes.BLANK_LINE
                ' A line coded blank but holding non-whitespace text is reclassified by keyword
                ' through Classify. That call uses Classify's default for raiseErrorEvents. It
                ' therefore raises a conversion event on failure even when this call was given
                ' False.
                If undefinedLine.Text.Trim.Length > 0 Then
                    Return Classify(undefinedLine)
                Else
                    Return New BlankLine(undefinedLine)
                End If
            Case LineTypes.CASE_LINE
                Return New CaseLine(undefinedLine)
            Case LineTypes.CATCH_LINE
                Return New CatchLine(undefinedLine)
            Case LineTypes.CLASS_LINE
                Return New ClassLine(undefinedLine)
            Case LineTypes.COMMENT_LINE
                Return New CommentLine(undefinedLine)
            Case LineTypes.CONDITIONAL_CONSTANT_LINE
                Return New ConditionalConstantLine(undefinedLine)
            Case LineTypes.CONDITIONAL_DISABLE
                Return New ConditionalDisableLine(undefinedLine)
            Case LineTypes.CONDITIONAL_ENABLE
                Return New ConditionalEnableLine(undefinedLine)
            Case LineTypes.CONDITIONAL_ELSE_IF_LINE
                Return New ConditionalElseIfLine(undefinedLine)
            Case LineTypes.CONDITIONAL_ELSE_LINE
                Return New ConditionalElseLine(undefinedLine)
            Case LineTypes.CONDITIONAL_END_IF_LINE
                Return New ConditionalEndIfLine(undefinedLine)
            Case LineTypes.CONDITIONAL_IF_THEN_LINE
                Return New ConditionalIfThenLine(undefinedLine)
            Case LineTypes.CONSTANT_DECLARATION_LINE
                Return New ConstantDeclarationLine(undefinedLine)
            Case LineTypes.CONSTRUCTOR_LINE
                Return New ConstructorLine(undefinedLine)
            Case LineTypes.CONTINUE_LINE
                Return New ContinueLine(undefinedLine)
            Case LineTypes.CUSTOM_ADD_HANDLER_LINE
                Return New CustomAddHandlerLine(undefinedLine)
            Case LineTypes.CUSTOM_RAISE_EVENT_LINE
                Return New CustomRaiseEventLine(undefinedLine)
            Case LineTypes.CUSTOM_REMOVE_HANDLER_LINE
                Return New CustomRemoveHandlerLine(undefinedLine)
            Case LineTypes.CUSTOMEVENT_LINE
                Return New CustomEventLine(undefinedLine)
            Case LineTypes.DELEGATE_LINE
                Return New DelegateLine(undefinedLine)
            Case LineTypes.DESTRUCTOR_LINE
                Return New DestructorLine(undefinedLine)
            Case LineTypes.DO_LINE
                Return New DoLine(undefinedLine)
            Case LineTypes.ELSE_IF_LINE
                Return New ElseIfLine(undefinedLine)
            Case LineTypes.ELSE_LINE
                ' An Else followed by an If token, as in "Else If x > 0 Then", becomes an
                ' ElseIfLine. SecondLogicalToken is checked for Nothing first, so a bare "Else"
                ' with no second token goes to ElseLine.
                If undefinedLine.FirstLogicalToken.IsElseToken AndAlso (
                       Not undefinedLine.SecondLogicalToken Is Nothing) AndAlso undefinedLine.SecondLogicalToken.IsIfToken _
                    Then
                    Return New ElseIfLine(undefinedLine)
                Else
                    Return New ElseLine(undefinedLine)
                End If
            Case LineTypes.END_ADD_HANDLER_LINE
                Return New EndAddHandlerLine(undefinedLine)
            Case LineTypes.END_CLASS_LINE
                Return New EndClassLine(undefinedLine)
            Case LineTypes.END_ENUM_LINE
                Return New EndEnumLine(undefinedLine)
            Case LineTypes.END_EVENT_LINE
                Return New EndEventLine(undefinedLine)
            Case LineTypes.END_FUNCTION_LINE
                Return New EndFunctionLine(undefinedLine)
            Case LineTypes.END_EXTERNAL_SOURCE_LINE
                Return New EndExternalSourceLine(undefinedLine)
            Case LineTypes.END_GET_LINE
                Return New EndGetLine(undefinedLine)
            Case LineTypes.END_IF_LINE
                Return New EndIfLine(undefinedLine)
            Case LineTypes.END_INTERFACE_LINE
                Return New EndInterfaceLine(undefinedLine)
            Case LineTypes.END_LINE
                Return New EndLine(undefinedLine)
            Case LineTypes.END_MODULE_LINE
                Return New EndModuleLine(undefinedLine)
            Case LineTypes.END_NAMESPACE_LINE
                Return New EndNamespaceLine(undefinedLine)
            Case LineTypes.END_OPERATOR_LINE
                Return New EndOperatorLine(undefinedLine)
            Case LineTypes.END_PROPERTY_LINE
                Return New EndPropertyLine(undefinedLine)
            Case LineTypes.END_RAISE_EVENT_LINE
                Return New EndRaiseEventLine(undefinedLine)
            Case LineTypes.END_REGION_LINE
                Return New EndRegionLine(undefinedLine)
            Case LineTypes.END_REMOVE_HANDLER_LINE
                Return New EndRemoveHandlerLine(undefinedLine)
            Case LineTypes.END_SELECT_LINE
                Return New EndSelectLine(undefinedLine)
            Case LineTypes.END_SET_LINE
                Return New EndSetLine(undefinedLine)
            Case LineTypes.END_STRUCTURE_LINE
                Return New EndStructureLine(undefinedLine)
            Case LineTypes.END_SUB_LINE
                Return New EndSubLine(undefinedLine)
            Case LineTypes.END_SYNCLOCK_LINE
                Return New EndSyncLockLine(undefinedLine)
            Case LineTypes.END_TRY_LINE
                Return New EndTryLine(undefinedLine)
            Case LineTypes.END_USING_LINE
                Return New EndUsingLine(undefinedLine)
            Case LineTypes.END_WHILE_LINE
                Return New EndWhileLine(undefinedLine)
            Case LineTypes.END_WITH_LINE
                Return New EndWithLine(undefinedLine)
            Case LineTypes.ENUM_LINE
                Return New EnumLine(undefinedLine)
            Case LineTypes.ENUM_MEMBER_LINE
                Return New EnumMemberLine(undefinedLine)
            Case LineTypes.ERASE_LINE
                Return New EraseLine(undefinedLine)
            Case LineTypes.EVENT_LINE
                Return New EventLine(undefinedLine)
            Case LineTypes.EXIT_DO_LINE
                Return New ExitDoLine(undefinedLine)
            Case LineTypes.EXIT_FOR_LINE
                Return New ExitForLine(undefinedLine)
            Case LineTypes.EXIT_FUNCTION_LINE
                Return New ExitFunctionLine(undefinedLine)
            Case LineTypes.EXIT_PROPERTY_LINE
                Return New ExitPropertyLine(undefinedLine)
            Case LineTypes.EXIT_SELECT_LINE
                Return New ExitSelectLine(undefinedLine)
            Case LineTypes.EXIT_SUB_LINE
                Return New ExitSubLine(undefinedLine)
            Case LineTypes.EXIT_TRY_LINE
                Return New ExitTryLine(undefinedLine)
            Case LineTypes.EXIT_WHILE_LINE
                Return New ExitWhileLine(undefinedLine)
            Case LineTypes.EXTERNAL_CHECKSUM_LINE
                Return New ExternalChecksumLine(undefinedLine)
            Case LineTypes.EXTERNAL_FUNCTION_LINE
                Return New ExternalFunctionLine(undefinedLine)
            Case LineTypes.EXTERNAL_SOURCE_LINE
                Return New ExternalSourceLine(undefinedLine)
            Case LineTypes.EXTERNAL_SUB_LINE
                Return New ExternalSubLine(undefinedLine)
            Case LineTypes.FINALLY_LINE
                Return New FinallyLine(undefinedLine)
            Case LineTypes.FOR_EACH_LINE
                Return New ForEachLine(undefinedLine)
            Case LineTypes.FOR_LINE
                Return New ForLine(undefinedLine)
            Case LineTypes.FUNCTION_LINE
                Return New FunctionLine(undefinedLine)
            Case LineTypes.GOTO_LINE
                Return New GotoLine(undefinedLine)
            Case LineTypes.IF_THEN_LINE
                Return New IfThenLine(undefinedLine)
            Case LineTypes.IMPLEMENTS_LINE
                Return New ImplementsLine(undefinedLine)
            Case LineTypes.IMPORTS_LINE
                Return New ImportsLine(undefinedLine)
            Case LineTypes.INHERITS_LINE
                Return New InheritsLine(undefinedLine)
            Case LineTypes.INTERFACE_LINE
                Return New InterfaceLine(undefinedLine)
            Case LineTypes.LABEL_LINE
                Return New LabelLine(undefinedLine)
            Case LineTypes.LOOP_LINE
                Return New LoopLine(undefinedLine)
            Case LineTypes.MODULE_LINE
                Return New ModuleLine(undefinedLine)
            Case LineTypes.NAMESPACE_LINE
                Return New NamespaceLine(undefinedLine)
            Case LineTypes.NEXT_LINE
                Return New NextLine(undefinedLine)
            ' The general On Error Goto code is narrowed by sub-pattern in the order 0, -1, label.
            ' If none matches, the Select ends without returning and the property yields Nothing.
            Case LineTypes.ON_ERROR_GOTO_LINE
                If (OnErrorGotoZeroLine.Match(undefinedLine)) Then
                    Return New OnErrorGotoZeroLine(undefinedLine)
                ElseIf (OnErrorGotoMinusOneLine.Match(undefinedLine)) Then
                    Return New OnErrorGotoMinusOneLine(undefinedLine)
                ElseIf (OnErrorGotoLabelLine.Match(undefinedLine)) Then
                    Return New OnErrorGotoLabelLine(undefinedLine)
                End If
            Case LineTypes.ON_ERROR_GOTO_MINUS_ONE_LINE
                Return New OnErrorGotoMinusOneLine(undefinedLine)
            Case LineTypes.ON_ERROR_GOTO_ZERO_LINE
                Return New OnErrorGotoZeroLine(undefinedLine)
            Case LineTypes.ON_ERROR_RESUME_NEXT_LINE
                Return New OnErrorResumeNextLine(undefinedLine)
            Case LineTypes.OPERATOR_LINE
                ' This arm reads the shared CurrentProject rather than undefinedLine.Project. When
                ' CurrentProject is Nothing or IsVS2005OrGreater is False, the line is kept only
                ' if its second token is Operator and its first is Dim, Public, Private or
                ' Protected. That makes it a variable named Operator, as in "Private Operator As
                ' String". Otherwise the property yields Nothing.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                    Return New OperatorLine(undefinedLine)
                ElseIf undefinedLine.SecondLogicalToken IsNot Nothing _
                    AndAlso undefinedLine.SecondLogicalToken.Value.ToUpper = "OPERATOR" Then
                    If undefinedLine.FirstLogicalToken.IsDimToken _
                        OrElse undefinedLine.FirstLogicalToken.IsPublicToken _
                        OrElse undefinedLine.FirstLogicalToken.IsPrivateToken _
                        OrElse undefinedLine.FirstLogicalToken.IsProtectedToken _
                        Then
                        Return New VariableDeclarationLine(undefinedLine)
                    End If
                End If
            Case LineTypes.OPTION_COMPARE_LINE
                Return New OptionCompareLine(undefinedLine)
            Case LineTypes.OPTION_EXPLICIT_LINE
                Return New OptionExplicitLine(undefinedLine)
            Case LineTypes.OPTION_INFER_LINE
                Return New OptionInferLine(undefinedLine)
            Case LineTypes.OPTION_STRICT_LINE
                Return New OptionStrictLine(undefinedLine)
            Case LineTypes.PROPERTY_GET_LINE
                Return New PropertyGetLine(undefinedLine)
            Case LineTypes.PROPERTY_LINE
                Return New PropertyLine(undefinedLine)
            Case LineTypes.PROPERTY_SET_LINE
                Return New PropertySetLine(undefinedLine)
            ' PROPERTYGET_LINE and PROPERTY_GET_LINE are separate codes mapped to the same class,
            ' as are the matching Set pair and the two variable-declaration codes.
            Case LineTypes.PROPERTYGET_LINE
                Return New PropertyGetLine(undefinedLine)
            Case LineTypes.PROPERTYSET_LINE
                Return New PropertySetLine(undefinedLine)
            Case LineTypes.RAISE_EVENT_LINE
                Return New RaiseEventLine(undefinedLine)
            Case LineTypes.REDIM_LINE
                Return New ReDimLine(undefinedLine)
            Case LineTypes.REGION_LINE
                Return New RegionLine(undefinedLine)
            Case LineTypes.REMOVE_HANDLER_LINE
                Return New RemoveHandlerLine(undefinedLine)
            Case LineTypes.RESUME_LINE
                Return New ResumeLine(undefinedLine)
            Case LineTypes.RETURN_LINE
                Return New ReturnLine(undefinedLine)
            Case LineTypes.ROUTINECALL_LINE
                ' Per the C DLL, the "TestRoutineCall" function and Logical_Line.Class_Routine_Call_Line Method, 
                ' a label may be classified as a routine call, but there's no way an App.XXX is a label, so... 
                If LabelLine.Match(undefinedLine) Then
                    Return New LabelLine(undefinedLine)
                Else
                    Return New RoutineCallLine(undefinedLine)
                End If
            Case LineTypes.SELECT_LINE
                Return New SelectLine(undefinedLine)
            Case LineTypes.STOP_LINE
                Return New StopLine(undefinedLine)
            Case LineTypes.STRUCTURE_LINE
                Return New StructureLine(undefinedLine)
            Case LineTypes.SUB_LINE
                Return New SubLine(undefinedLine)
            Case LineTypes.SYNCLOCK_LINE
                Return New SyncLockLine(undefinedLine)
            Case LineTypes.THROW_LINE
                Return New ThrowLine(undefinedLine)
            Case LineTypes.TRY_LINE
                Return New TryLine(undefinedLine)
            Case LineTypes.USING_LINE
                Return New UsingLine(undefinedLine)
            ' The Like pattern " * Set" needs a leading space, any run of characters, then a space
            ' and Set at the very end. An indented line such as "        Set" matches, while "Set"
            ' with no indentation does not. The LastToken check stops a trailing comment that ends
            ' in the word Set from matching. Whether Like ignores case follows the file's Option
            ' Compare setting.
            Case LineTypes.VARIABLE_DECLARATION_LINE
                ' The 2nd token type for a property Set operation is labeled LineTypes.VARIABLE_DECLARATION_LINE, 
                ' but detected by the Like operator as a property Get. This could also detect "Let ..." statements, 
                ' but since "Let ..." declarations cannot be used in VB.NET as variable names, this should be fine.  
                If undefinedLine.Text Like " * Set" AndAlso Not undefinedLine.LastToken.IsCommentToken() Then _
                    Return New PropertySetLine(undefinedLine)
                ' The Get test runs only after the Set test fails. A line matching neither stays a
                ' variable declaration.
                If undefinedLine.Text Like " * Get" AndAlso Not undefinedLine.LastToken.IsCommentToken() Then _
                    Return New PropertyGetLine(undefinedLine)
                Return New VariableDeclarationLine(undefinedLine)
            Case LineTypes.VARIABLEDECLARATION_LINE
                Return New VariableDeclarationLine(undefinedLine)
            Case LineTypes.WHILE_LINE
                Return New WhileLine(undefinedLine)
            Case LineTypes.WITH_LINE
                Return New WithLine(undefinedLine)
            Case LineTypes.XML_LINE
                Return New XMLLine(undefinedLine)
            ' Codes without their own arm, including UNDEFINED_LINE, get three local tests in
            ' order: assignment, label, then a single blank token. Anything still unmatched is
            ' reported when raiseErrorEvents is True and returned unchanged as the UndefinedLine.
            Case Else
                'Otherwise, test for a label. Per the C++ DLL, if the line is "AAA: Dim DDD as System.String", 
                ' then the parent line will be classified as an Undefined_Line and this function will find it here, 
                ' but there will be no subLine classified from the "AAA:" label and the "Dim DDD as System.String" 
                ' declaration line would be classified as an unknown Method Name ... which one could argue is correct.
                If AssignmentLine.Match(undefinedLine) Then
                    Return New AssignmentLine(undefinedLine)
                ElseIf LabelLine.Match(undefinedLine) Then
                    Return New LabelLine(undefinedLine)
                ElseIf undefinedLine.LogicalTokenCount = 1 AndAlso undefinedLine.FirstLogicalToken.IsBlankToken Then
                    Return New BlankLine(undefinedLine)
                Else
                    If raiseErrorEvents = True Then undefinedLine.Project.RaiseConversionEvent(
                        ConversionEventType.CannotClassifyLine, undefinedLine, Nothing, "Cannot Classify Line: " _
                        + undefinedLine.Text)
                    Return undefinedLine
                End If
        End Select

        ' Reached only from the ON_ERROR_GOTO_LINE and OPERATOR_LINE arms when none of their
        ' conditions hold; every other arm returns. Callers of Classify2 must therefore handle
        ' Nothing as well as an unchanged UndefinedLine.
        Return Nothing
        End Get
    End Property


End Class
