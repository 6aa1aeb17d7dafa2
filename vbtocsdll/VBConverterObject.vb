''' <summary>
''' Base of every token and line object. Each Is... question answers False and ToTargetLanguage
''' renders to an empty string, so a concrete class overrides only the answers and output that apply
''' to it. Nothing here stops one object from answering True to several questions, so callers that
''' test in sequence get the first match in their own order.
''' </summary>
Public MustInherit Class VBConverterObject
    Implements IVBConverterObject
    ''' <summary>
    ''' False by default. Only an override makes an object take the goto conversion path.
    ''' </summary>
    Public Overridable Function GotoConvertToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The default does nothing, so the problem-insertion step is skipped for any object that
    ''' doesn't override it.
    ''' </summary>
    Public Overridable Sub InsertVBCodeProblems()
    End Sub
    Public Overridable Function IsAddHandlerLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsAggregateClosureLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsAggregateLogicalLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsAggregateToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAssemblyAttributeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAssignmentLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsAttributeLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsOptionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsBinaryLiteralToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBlankLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsBuiltInConversionFunctionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsByToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCommentLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCObjToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConditionalDisableLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsConditionalEnableLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsConditionalLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsContinueLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomAddRemoveHandlerLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Independent of IsElseLine and IsElseIfLine. A class that should match both the abstract test
    ''' and a concrete one has to override each of them.
    ''' </summary>
    Public Overridable Function IsElseLineAbstract() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndIfLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndRaiseEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsFinallyLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsSelectLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsStaticToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCaseLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCatchLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCDateToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCCharToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCDecToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCLngToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Of the members in this file, only this one, IsTypeLine, IsIdentifierToken and
    ''' ToTargetLanguage are bound to IVBConverterObject. A caller holding only the interface can
    ''' ask these four and nothing else; every other question needs a VBConverterObject reference.
    ''' Overrides still run through the interface because the bound member is Overridable.
    ''' </summary>
    Public Overridable Function IsClassLine() As Boolean Implements IVBConverterObject.IsClassLine
        Return False
    End Function
    Public Overridable Function IsConditionalIfThenLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsContinueToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCShortToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDelegateLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsDelegateNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDelegateToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEnumLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndTryLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsForLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsGotoLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsIfThenLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsImportsLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsInterfaceLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The getter always returns False and the setter throws the value away. On an object that
    ''' doesn't override this, assigning True and reading it back still gives False. A read-write
    ''' property can only be overridden by another read-write property, so a class that must
    ''' remember the flag has to override both accessors and hold its own storage.
    ''' </summary>
    Public Overridable Property IsIterator() As Boolean
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property
    Public Overridable Function IsLambdaFunctionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLambdaRoutineToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNamespaceLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsBuiltInFunctionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsColonEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConditionalConstantLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsConstantDeclarationLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsConstructorLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDestructorLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsDoLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndAddHandlerLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndClassLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsEndFunctionLine and IsEndRoutineLine. Each must be overridden on its own for
    ''' a line to match more than one.
    ''' </summary>
    Public Overridable Function IsEndFunctionOrSubLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndPropertyLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndRegionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndRemoveHandlerLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndSelectLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitAggregateLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitForLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitFunctionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitRoutineLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitSelectLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitTryLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitWhileLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExponentEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalMethodLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalType() As Boolean
        Return False
    End Function
    Public Overridable Function IsLabelLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsModifierToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' The generic token test is independent of every specific token test. A token class that
    ''' overrides only, say, IsCommaToken still answers False here unless it overrides this as well.
    ''' </summary>
    Public Overridable Function IsToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' One of several problem questions, along with IsVBLineProblem, IsVBTermProblem,
    ''' IsVBFileProblem and IsVBProjectProblem. Each is independent, so a problem object answers
    ''' True only to those it overrides.
    ''' </summary>
    Public Overridable Function IsVBTokenProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsInheritsLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsLoopLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsModuleLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsNamedAggregateLogicalLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsOnErrorGotoLabelLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsOnErrorGotoZeroLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsRegionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsResumeLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsReturnLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Bound to IVBConverterObject like IsClassLine. Removing the Implements clause would leave the
    ''' interface member unimplemented, and the class would no longer compile.
    ''' </summary>
    Public Overridable Function IsTypeLine() As Boolean Implements IVBConverterObject.IsTypeLine
        Return False
    End Function
    Public Overridable Function IsVariableDeclarationLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsAdditionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAdditionEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAddHandlerToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAddressOfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAggregateNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAliasToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAndAlsoToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAnsiToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsArgumentDefinition() As Boolean
        Return False
    End Function
    Public Overridable Function IsArgumentNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsArrayEndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsArrayStartToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsArrayToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAssemblyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAssignmentToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAsyncToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAttributeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAttributeStartToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAttributeEndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAutoToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsAwaitToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBackslashToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBinaryToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBlankToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBooleanValueToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsBooleanVariableTypeToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsByRefToken, IsByValToken and IsByToken. A ByRef token answers True here only
    ''' if it overrides this too.
    ''' </summary>
    Public Overridable Function IsByRefOrByValToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsByRefToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsByValToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCallToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCaseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCatchToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCBoolToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCByteToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCDblToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCharacterToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCharsetModifierToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCIntToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsClassToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsClassNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCommaToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCommentToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCompareToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConcatenationToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConcatenationEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConstantNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsConstToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCSngToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCStrToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomEventNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomRaiseEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsCustomToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDateToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDecimalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDeclareToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDefaultCompilerError() As Boolean
        Return False
    End Function
    Public Overridable Function IsDefiningIdentifierToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDivisionEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDefaultToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Distinct from IsDefiningIdentifierToken. The two names are different overridables, and the
    ''' default answers False to both.
    ''' </summary>
    Public Overridable Function IsDefiningIdentifier() As Boolean
        Return False
    End Function
    Public Overridable Function IsDimToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDirectCastToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDistinctToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDivisionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsDoToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEachToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsElseIfLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsElseIfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsElseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndEnumLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndFunctionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndGetLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndModuleLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndRoutineLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEnumMemberLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsEnumMemberNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEnumNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEnumToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEraseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEventNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsErrorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsEventToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExceptionNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExitDoLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsExplicitToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExponentiationToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalFunctionNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalMemberInfo() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalMethodAliasToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalMethodClauseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalMethodLibToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalMethodNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalObject() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalSubNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalSourceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFalseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFinallyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFloatingPointToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Independent of IsForLine and IsForEachLine. An override of one leaves the others False.
    ''' </summary>
    Public Overridable Function IsForLineAbstract() As Boolean
        Return False
    End Function
    Public Overridable Function IsForToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsForEachLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsFriendToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFromClause() As Boolean
        Return False
    End Function
    Public Overridable Function IsFromToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFunctionLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsFunctionNameToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsFunctionLine and IsSubLine. Overriding either of those does not make this
    ''' answer True.
    ''' </summary>
    Public Overridable Function IsFunctionOrSubLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsFuncToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsFunctionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGenericTypeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGenericTypeTokenCollection() As Boolean
        Return False
    End Function
    Public Overridable Function IsGetToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGetTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGoSubToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGotoToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGreaterThanOrEqualToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGreaterThanToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsGroupingClause() As Boolean
        Return False
    End Function
    Public Overridable Function IsHandlesToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsHexToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Bound to IVBConverterObject. IsIdentifierReferenceToken and IsDefiningIdentifierToken are
    ''' separate overridables, so overriding one of them does not make this answer True.
    ''' </summary>
    Public Overridable Function IsIdentifierToken() As Boolean Implements IVBConverterObject.IsIdentifierToken
        Return False
    End Function
    Public Overridable Function IsIfThenToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsImplementsLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsImplementsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsImportAliasNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsImportsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsImportTypeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIdentifierReferenceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInformationFunctionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInheritsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIntegerToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIntegerTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIntegerVariableTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInterfaceMemberNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInterfaceReferenceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInterfaceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInterfaceNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsInToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIsEqualToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIsNotToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIsNothingToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsIsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsKeywordToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLabelIdentifierToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLabelToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLambdaSubToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLeftParenToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLeftShiftEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLeftShiftToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLessThanOrEqualToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLessThanToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLibToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLikeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLineContinuationToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLineSplitToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLinqExpressionStartingToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLinqJoinClause() As Boolean
        Return False
    End Function
    Public Overridable Function IsLinqKeywordToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLiteralToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLogicalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsLoopToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMathematicalOperatorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsModuleNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsModuleToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsModulusToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMultiLineLambdaToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMultiplicationEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMultiplicationToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMustInheritToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMustOverrideToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMyBaseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsMyClassToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNameOfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNamespaceNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNamespaceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNewToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNextToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNotEqualToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNothingToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNotInheritableToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNotOverridableToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNotToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNumericToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNumericTypeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsNumericVariableNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsObjectToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOctalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOffToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOnToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorKeywordToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOperatorNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOptionalToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOptionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOrderToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOrElseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOrToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOutToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOverloadsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOverridableToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsOverridesToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsParamArrayToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsParenthesisToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPartialToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundConstToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundDisableToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundEnableToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundEndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundElseToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundElseIfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundExternalSourceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundIfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPoundRegionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPreserveToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPrivateToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPropertyGetLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsPropertyGetLine and IsPropertySetLine. Overriding either leaves this answer
    ''' False.
    ''' </summary>
    Public Overridable Function IsPropertyGetOrSetLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsPropertyLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsPropertyNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPropertySetLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsPropertyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsProtectedToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsPublicToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRaiseEventLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsRaiseEventToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRangeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsReDimLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsReadOnlyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsReDimToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRegionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRelationalOperatorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRemoveHandlerToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRemToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRemoveHandlerLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsResumeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsReturnToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRightParenToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRightShiftEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsRightShiftToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Separate from IsSubLine, IsFunctionLine and IsFunctionOrSubLine. No default links them.
    ''' </summary>
    Public Overridable Function IsRoutineLineAbstract() As Boolean
        Return False
    End Function
    Public Overridable Function IsRoutineNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSelectToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSetToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsShadowsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSharedToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsShiftToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsShortToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSimpleIfThenLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsElseLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsSingleToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSpecialCharacterToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStepToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStopToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStrictToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStringOperator() As Boolean
        Return False
    End Function
    Public Overridable Function IsStringToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStructureLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsStructureNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsStructureToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSubLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsSubNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSubToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSubtractionEqualsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSubtractionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSuperclassReferenceToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsSyncLockToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsThenToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsThrowLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsThrowToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsToToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTrueToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTryCastToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTryToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeOfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsShortVariableTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTryLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsTupleDefinition() As Boolean
        Return False
    End Function
    Public Overridable Function IsTupleNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeConversionToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsUndefinedLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsUndefinedToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsUnicodeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsUntilToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsUsingLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsUsingToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsValueToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariableConstantDeclarationLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariableConstantNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariableDefinition() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariableNameToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVariantToken() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' False by default. A collection class must override this for callers to tell it apart from a
    ''' single token or line.
    ''' </summary>
    Public Overridable Function IsVBConverterObjectCollection() As Boolean
        Return False
    End Function
    Public Overridable Function IsVbCrLfToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBScriptFile() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBScriptProject() As Boolean
        Return False
    End Function
    Public Overridable Function IsVbTabToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBVariableTypeToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsVisibilityToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWhenToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWhileToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWithLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsWithEventsToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWithToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWriteOnlyToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsXMLHoleEndToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsXMLHoleStartToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsXMLLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsXMLToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsXorToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsExternalModule() As Boolean
        Return False
    End Function
    Public Overridable Function IsRoutineCallLine() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Renders nothing by default: an object that doesn't override this adds no text to the C#
    ''' output. It returns an empty string, never Nothing, so results can be concatenated without a
    ''' null check. The qualifier is ignored here. Visual Basic requires an override to keep
    ''' qualifier Optional with the same default value.
    ''' </summary>
    Public Overridable Function ToTargetLanguage(Optional qualifier As String = "") As String Implements IVBConverterObject.ToTargetLanguage
        Return ""
    End Function
    Public Overridable Function IsVariableConstantInitializerTokenCollection() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBFileProblem() As Boolean
        Return False
    End Function

    Public Overridable Function IsVBProjectProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBLineProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsVBTermProblem() As Boolean
        Return False
    End Function
    Public Overridable Function IsWhereToken() As Boolean
        Return False
    End Function
    Public Overridable Function IsWhileLine() As Boolean
        Return False
    End Function
    Public Overridable Function IsXMLHoleToken() As Boolean
        Return False
    End Function
End Class
