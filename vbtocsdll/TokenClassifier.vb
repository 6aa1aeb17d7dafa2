' Converts each raw UndefinedToken into a typed Token. Classify2 first asks ModCDll.ClassifyToken
' for a token-type code and maps it through one large Select Case to a concrete token class; for
' context-dependent words it also checks the project's language level, whether the line is inside
' an Enum, and nearby tokens before accepting the keyword. When no case returns, control falls
' through a chain of heuristics: binary literals, generic type arguments, GetType, TypeOf and
' conversion operands, the contextual words Async, Await, NameOf and Key, and names after New,
' ending with an IdentifierReferenceToken. Three Shared fields carry state between calls, so calls
' must follow source order for prevToken to be the preceding word. The private helpers
' PrevTokenIsVariableDeclaration, IsForGenericVariance and IsFromTokenAVariable answer the context
' questions for Assembly, Out and From, and any exception is passed to HandleException with
' Nothing returned.
Imports vbtocs.TokenTypes


''' <summary>
''' Every member declared here is Shared, so the three fields below are common to every caller and
''' every file processed, not per line or per file.
''' </summary>
Public NotInheritable Class TokenClassifier
  Inherits Classifier

  ''' <summary>
  ''' Holds the token passed to the latest Classify2 call; at the start of the next call it is moved
  ''' into prevToken before being replaced.
  ''' </summary>
  Private Shared currentToken As UndefinedToken = Nothing
  ''' <summary>
  ''' The raw UndefinedToken from the call before the current one, not its classified result, so
  ''' checks compare its Value text (for example "ITERATOR") rather than its type. It is never reset
  ''' between logical lines, so on the first word of a line it is the last word of the line before.
  ''' </summary>
  Private Shared prevToken As UndefinedToken = Nothing
  ''' <summary>
  ''' Set only when a CType, DirectCast or TryCast token is produced and never cleared; the comma
  ''' heuristic compares its LogicalLine with the current token's line, so a conversion left over
  ''' from an earlier line is ignored.
  ''' </summary>
  Private Shared LastTypeConversionToken As TypeConversionToken = Nothing


  ''' <summary>
  ''' Returns a new typed token built from undefinedToken, or Nothing when the word is a Char type
  ''' character merged into the preceding string, or when an exception occurs. When logicalLine is
  ''' supplied it is used for context only and nothing is recorded on it; when it is Nothing the
  ''' token's own LogicalLine is used, and the paths that call AddTokenType record their type there
  ''' so later tokens on the line can consult it.
  ''' </summary>
  Public Shared Function Classify2(ByVal undefinedToken As UndefinedToken, Optional ByVal logicalLine As LogicalLine = Nothing) As Token

    Try

      ' The Shared history shifts before anything else, so every branch below, including one that
      ' throws, sees prevToken as the token from the preceding call.
      prevToken = currentToken
      currentToken = undefinedToken

      Dim u As UndefinedToken = undefinedToken

      ' Inside an Enum, contextual words such as Ansi, Auto, Off, Strict and most query keywords
      ' are not accepted as keywords and fall through to become identifiers, since they can be
      ' member names there.
      Dim inEnum = False

      ' The explicit logicalLine wins; otherwise the token's own line is used. If both are
      ' Nothing, ul stays Nothing and inEnum stays False.
      Dim ul As LogicalLine = logicalLine
      If (ul Is Nothing) Then
        ul = undefinedToken.LogicalLine
      End If
      If (ul IsNot Nothing) Then
        inEnum = ul.InEnum
      End If


      ' First look in the C++ DLL for a token
      Dim i As Integer = ModCDll.ClassifyToken(undefinedToken.Value)
      ' A result of -1 means the lookup did not recognise the text, so the whole Select is
      ' skipped; any other value is cast to TokenTypes and dispatched.
      If (i <> -1) Then

        ' The C++ code classified the current token.
        ' We add it to the tokens classified for this logical line so we can use it to
        ' correctly classify subsequent tokens on future calls to Classify.

        If (logicalLine Is Nothing) Then
          ' Recording happens before any case guard is checked, so the lookup's code is recorded
          ' whether or not the case below accepts the word.
          ul.AddTokenType(CType(i, TokenTypes))
        End If

        ' A case that returns builds its token class and copies text and position with
        ' PopulateFrom. A case whose guard fails, or that leaves through Exit Select, does not
        ' return; control continues to the heuristics after End Select and usually ends with an
        ' IdentifierReferenceToken.
        Select Case CType(i, TokenTypes)
          ' Plain keyword and operator cases such as this one have no context check: the lookup's
          ' code alone selects the class.
          Case [ADDHANDLER]
            Dim addHandlerToken As New AddHandlerToken
            addHandlerToken.PopulateFrom(undefinedToken)
            Return addHandlerToken

          Case TokenTypes.ADDITION
            Dim additionToken As New AdditionToken
            additionToken.PopulateFrom(undefinedToken)
            Return additionToken

          Case ADDITION_EQUALS
            Dim additionEqualsToken As New AdditionEqualsToken
            additionEqualsToken.PopulateFrom(undefinedToken)
            Return additionEqualsToken

          Case [ADDRESSOF]
            Dim addressOfToken As New AddressOfToken
            addressOfToken.PopulateFrom(undefinedToken)
            Return addressOfToken

          Case AGGREGATE
            ' Aggregate is a keyword only in IsVS2008OrGreater projects, outside an Enum, and when
            ' the upper-cased line text contains " IN " with a space on each side, as in
            ' "Aggregate x In xs Into Sum(x)"; otherwise it falls through to be an identifier.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.Text.ToUpper.Contains(" IN ")) Then
              Dim aggregateToken As New AggregateToken
              aggregateToken.PopulateFrom(undefinedToken)
              Return aggregateToken
            End If

          Case [ALIAS]
            Dim aliasToken As New AliasToken
            aliasToken.PopulateFrom(undefinedToken)
            Return aliasToken

          Case [AND]
            Dim andToken As New AndToken
            andToken.PopulateFrom(undefinedToken)
            Return andToken

          Case [ANDALSO]
            Dim andAlsoToken As New AndAlsoToken
            andAlsoToken.PopulateFrom(undefinedToken)
            Return andAlsoToken

          Case ANSI
            ' Ansi, Auto, Off and Strict are accepted anywhere except inside an Enum, where they
            ' fall through as member names.
            If (Not inEnum) Then
              Dim ansiToken As New AnsiToken
              ansiToken.PopulateFrom(undefinedToken)
              Return ansiToken
            End If

          Case ARRAY_END
            Dim arrayEndToken As New ArrayEndToken
            arrayEndToken.PopulateFrom(undefinedToken)
            Return arrayEndToken

          Case ARRAY_START
            Dim arrayStartToken As New ArrayStartToken
            arrayStartToken.PopulateFrom(undefinedToken)
            Return arrayStartToken

          Case [AS]
            Dim asToken As New AsToken
            asToken.PopulateFrom(undefinedToken)
            Return asToken

          Case ASCENDING
            ' Query-only words such as Ascending, By, Descending, Distinct, Join, Order, Skip,
            ' Take and Where need an IsVS2008OrGreater project, a line outside an Enum and a line
            ' reporting ContainsLinqQueryExpression; failing any check leaves the word to the
            ' fallbacks.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim ascendingToken As New AscendingToken
              ascendingToken.PopulateFrom(undefinedToken)
              Return ascendingToken
            End If

          Case ASSEMBLY
            ' Assembly is rejected right after a raw Dim, Public, Private or Protected word, where
            ' it is the name being declared, and right after an array start token.
            If (Not PrevTokenIsVariableDeclaration(prevToken)) Then
              If ((u.PrevLogicalToken Is Nothing) OrElse
                  (Not (u.PrevLogicalToken.IsArrayStartToken))) Then
                ' The last check rejects an assignment to a name Assembly on a line whose Tokens
                ' report a ContentsCount of 0. For "Assembly = x" the text with spaces removed and
                ' upper-cased is "ASSEMBLY=X", which matches "ASSEMBLY=*", so the word falls
                ' through; any other text, or a nonzero ContentsCount, keeps the keyword.
                If ((ul.Tokens.ContentsCount <> 0) OrElse
                    (Not (Replace(ul.Text.Trim, " ", "").ToUpper Like "ASSEMBLY=*"))) Then

                  Dim assemblyToken As New AssemblyToken
                  assemblyToken.PopulateFrom(undefinedToken)
                  Return assemblyToken
                End If
              End If
            End If

          Case ASSEMBLY_ATTRIBUTE
            Dim assmeblyAttributeToken As New AssemblyAttributeToken
            assmeblyAttributeToken.PopulateFrom(undefinedToken)
            Return assmeblyAttributeToken

          Case AUTO
            If (Not inEnum) Then
              Dim autoToken As New AutoToken
              autoToken.PopulateFrom(undefinedToken)
              Return autoToken
            End If

          Case BACKSLASH
            Dim backSlashToken As New BackSlashToken
            backSlashToken.PopulateFrom(undefinedToken)
            Return backSlashToken

          Case BINARY
            Dim binaryToken As New BinaryToken
            binaryToken.PopulateFrom(undefinedToken)
            Return binaryToken

          Case [BOOLEAN]
            Dim booleanVariableTypeToken As New BooleanVariableTypeToken
            booleanVariableTypeToken.PopulateFrom(undefinedToken)
            Return booleanVariableTypeToken

          Case BY
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim byToken As New ByToken
              byToken.PopulateFrom(undefinedToken)
              Return byToken
            End If

          Case [BYREF]
            Dim byRefToken As New ByRefToken
            byRefToken.PopulateFrom(undefinedToken)
            Return byRefToken

          Case [BYVAL]
            Dim byValToken As New ByValToken
            byValToken.PopulateFrom(undefinedToken)
            Return byValToken

          Case [CALL]
            Dim callToken As New CallToken
            callToken.PopulateFrom(undefinedToken)
            Return callToken

          Case [CASE]
            Dim caseToken As New CaseToken
            caseToken.PopulateFrom(undefinedToken)
            Return caseToken

          Case [CATCH]
            Dim catchToken As New CatchToken
            catchToken.PopulateFrom(undefinedToken)
            Return catchToken

          Case [CBOOL]
            Dim cboolToken As New CBoolToken
            cboolToken.PopulateFrom(undefinedToken)
            Return cboolToken

          Case [CBYTE]
            Dim cbyteToken As New CByteToken
            cbyteToken.PopulateFrom(undefinedToken)
            Return cbyteToken

          Case [CCHAR]
            Dim ccharToken As New CCharToken
            ccharToken.PopulateFrom(undefinedToken)
            Return ccharToken

          Case [CDATE]
            Dim cdateToken As New CDateToken
            cdateToken.PopulateFrom(undefinedToken)
            Return cdateToken

          Case [CDBL]
            Dim cdblToken As New CDblToken
            cdblToken.PopulateFrom(undefinedToken)
            Return cdblToken

          Case [CDEC]
            Dim CDecToken As New CDecToken
            CDecToken.PopulateFrom(undefinedToken)
            Return CDecToken

          Case [CINT]
            Dim cintToken As New CintToken
            cintToken.PopulateFrom(undefinedToken)
            Return cintToken

          Case [CLASS]
            Dim classToken As New ClassToken
            classToken.PopulateFrom(undefinedToken)
            Return classToken

          Case [CLNG]
            Dim clngToken As New CLngToken
            clngToken.PopulateFrom(undefinedToken)
            Return clngToken

          Case [COBJ]
            Dim cobjToken As New CObjToken
            cobjToken.PopulateFrom(undefinedToken)
            Return cobjToken

          Case COLON_EQUALS
            Dim colonEqualsToken As New ColonEqualsToken
            colonEqualsToken.PopulateFrom(undefinedToken)
            Return colonEqualsToken

          Case TokenTypes.COMMA
            Dim commaToken As New CommaToken
            commaToken.PopulateFrom(undefinedToken)
            Return commaToken

          Case TokenTypes.CONCATENATION
            Dim concatenationToken As New ConcatenationToken
            concatenationToken.PopulateFrom(undefinedToken)
            Return concatenationToken

          Case CONCATENATION_EQUALS
            Dim concatenationEqualsToken As New ConcatenationEqualsToken
            concatenationEqualsToken.PopulateFrom(undefinedToken)
            Return concatenationEqualsToken

          Case [CONST]
            Dim constToken As New ConstToken
            constToken.PopulateFrom(undefinedToken)
            Return constToken

          Case [CSHORT]
            Dim cshortToken As New CShortToken
            cshortToken.PopulateFrom(undefinedToken)
            Return cshortToken

          Case [CONTINUE]
            ' Continue, the unsigned conversions, Custom, IsNot, Narrowing, Of, Operator, Partial,
            ' TryCast, Using, Widening and #ExternalChecksum are accepted only when
            ' IsVS2005OrGreater; with no CurrentProject they also fall through.
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim continueToken As New ContinueToken
              continueToken.PopulateFrom(undefinedToken)
              Return continueToken
            End If

          Case [CSNG]
            Dim csngToken As New CSngToken
            csngToken.PopulateFrom(undefinedToken)
            Return csngToken

          Case [CSTR]
            Dim cstrToken As New CStrToken
            cstrToken.PopulateFrom(undefinedToken)
            Return cstrToken

          Case [CTYPE]
            Dim cTypeToken As New CTypeToken
            cTypeToken.PopulateFrom(undefinedToken)
            ' Remember this conversion so that a name after the comma inside its parentheses can
            ' later be classified as a type name.
            LastTypeConversionToken = cTypeToken
            Return cTypeToken

          Case [CUINT]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim cuintToken As New CUIntToken
              cuintToken.PopulateFrom(undefinedToken)
              Return cuintToken
            End If

          Case [CULNG]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim culngToken As New CULngToken
              culngToken.PopulateFrom(undefinedToken)
              Return culngToken
            End If

          Case [CUSHORT]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim cushortToken As New CUShortToken
              cushortToken.PopulateFrom(undefinedToken)
              Return cushortToken
            End If

          Case CUSTOM
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              ' Custom is a keyword only on a line whose text contains "CUSTOM EVENT", as in
              ' "Public Custom Event E As EventHandler". A missing line or missing text also
              ' yields a CustomToken.
              If ((ul Is Nothing) OrElse
                  (ul.Text Is Nothing) OrElse
                  (ul.Text.ToUpper.Contains("CUSTOM EVENT"))) Then
                Dim customToken As New CustomToken
                customToken.PopulateFrom(undefinedToken)
                Return customToken
              End If
            End If

          Case [DECLARE]
            Dim declareToken As New DeclareToken
            declareToken.PopulateFrom(undefinedToken)
            Return declareToken

          Case [DEFAULT]
            Dim defaultToken As New DefaultToken
            defaultToken.PopulateFrom(undefinedToken)
            Return defaultToken

          Case [DELEGATE]
            Dim delegateToken As New DelegateToken
            delegateToken.PopulateFrom(undefinedToken)
            Return delegateToken

          Case DESCENDING
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim descendingToken As New DescendingToken
              descendingToken.PopulateFrom(undefinedToken)
              Return descendingToken
            End If

          Case [DIM]
            Dim dimToken As New DimToken
            dimToken.PopulateFrom(undefinedToken)
            Return dimToken

          Case [DIRECTCAST]
            Dim cast As New DirectCastToken
            cast.PopulateFrom(undefinedToken)
            ' DirectCast, unlike TryCast, has no project-level check before it is remembered as
            ' the latest conversion.
            LastTypeConversionToken = cast
            Return cast

          Case DISTINCT
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim distinctToken As New DistinctToken
              distinctToken.PopulateFrom(undefinedToken)
              Return distinctToken
            End If

          Case TokenTypes.DIVISION
            Dim divisionToken As New DivisionToken
            divisionToken.PopulateFrom(undefinedToken)
            Return divisionToken

          Case DIVISION_EQUALS
            Dim divisionEqualsToken As New DivisionEqualsToken
            divisionEqualsToken.PopulateFrom(undefinedToken)
            Return divisionEqualsToken

          Case [DO]
            Dim doToken As New DoToken
            doToken.PopulateFrom(undefinedToken)
            Return doToken

          Case [EACH]
            Dim eachToken As New EachToken
            eachToken.PopulateFrom(undefinedToken)
            Return eachToken

          Case [ELSE]
            Dim elseToken As New ElseToken
            elseToken.PopulateFrom(undefinedToken)
            Return elseToken

          Case [ELSEIF]
            Dim elseIfToken As New ElseIfToken
            elseIfToken.PopulateFrom(undefinedToken)
            Return elseIfToken

          Case [END]
            Dim endToken As New EndToken
            endToken.PopulateFrom(undefinedToken)
            Return endToken

          Case [ENUM]
            Dim enumToken As New EnumToken
            enumToken.PopulateFrom(undefinedToken)
            Return enumToken

          Case TokenTypes.[EQUALS]
            Dim equalsToken As New EqualsToken
            equalsToken.PopulateFrom(undefinedToken)
            Return equalsToken

          Case [ERASE]
            Dim eraseToken As New EraseToken
            eraseToken.PopulateFrom(undefinedToken)
            Return eraseToken

          Case [ERROR]
            Dim errorToken As New ErrorToken
            errorToken.PopulateFrom(undefinedToken)
            Return errorToken

          Case [EVENT]
            Dim eventToken As New EventToken
            eventToken.PopulateFrom(undefinedToken)
            Return eventToken

          Case [EXIT]
            Dim exitToken As New ExitToken
            exitToken.PopulateFrom(undefinedToken)
            Return exitToken

          Case EXPLICIT
            Dim explicitToken As New ExplicitToken
            explicitToken.PopulateFrom(undefinedToken)
            Return explicitToken

          Case EXPONENT
            Dim exponentiationToken As New ExponentiationToken
            exponentiationToken.PopulateFrom(undefinedToken)
            Return exponentiationToken

          Case EXPONENT_EQUALS
            Dim exponentEqualsToken As New ExponentEqualsToken
            exponentEqualsToken.PopulateFrom(undefinedToken)
            Return exponentEqualsToken

          Case EXTERNALSOURCE
            Dim externalSourceToken As New ExternalSourceToken
            externalSourceToken.PopulateFrom(undefinedToken)
            Return externalSourceToken

          Case [FALSE]
            Dim falseToken As New FalseToken
            falseToken.PopulateFrom(undefinedToken)
            Return falseToken

          Case [FINALLY]
            Dim finallyToken As New FinallyToken
            finallyToken.PopulateFrom(undefinedToken)
            Return finallyToken

          Case [FOR]
            Dim forToken As New ForToken
            forToken.PopulateFrom(undefinedToken)
            Return forToken

          Case [FRIEND]
            Dim friendToken As New FriendToken
            friendToken.PopulateFrom(undefinedToken)
            Return friendToken

          Case FROM
            ' From is a keyword in IsVS2008OrGreater projects outside an Enum unless
            ' IsFromTokenAVariable decides it names a variable, so both "From c In customers" and
            ' "New List(Of Integer) From {1, 2}" keep the keyword.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso
                   (Not IsFromTokenAVariable(undefinedToken, ul))) Then
              Dim fromToken As New FromToken
              fromToken.PopulateFrom(undefinedToken)
              Return fromToken
            End If

          Case FUNC
            ' Mid starts at PhysicalLinePos + 5, four characters after the 1-based position
            ' PhysicalLinePos + 1; with Func beginning there, the remainder is what follows it.
            ' For "Func(Of Integer, String)" that is "(OF INTEGER, STRING)", which matches "(OF
            ' *", whereas a call such as "Func(x)" does not and falls through.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not undefinedToken.LogicalLine Is Nothing) AndAlso
                (Not (undefinedToken.LogicalLine.PhysicalLine Is Nothing)) AndAlso
                (Mid(undefinedToken.LogicalLine.PhysicalLine.Text.Trim, undefinedToken.PhysicalLinePos + 5).Trim.ToUpper Like "(OF *")) Then
              Dim funcToken As New FuncToken
              funcToken.PopulateFrom(undefinedToken)
              Return funcToken
            End If

          Case [FUNCTION]
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater) Then
              Dim prevLogicalToken As Token = u.PrevLogicalToken
              ' Function starts a lambda when it follows '(', ',' or '=', or when it follows an
              ' Async or Iterator that itself follows one of these. Examples: "xs.Select(Function(x) x * 2)"
              ' and "f = Async Function() ...". Any other Function is a declaration.
              If (prevLogicalToken IsNot Nothing) AndAlso
                  ((prevLogicalToken.IsLeftParenToken) OrElse
                    (prevLogicalToken.IsCommaToken) OrElse
                    (prevLogicalToken.IsEqualsToken) OrElse
                    ((prevLogicalToken.IsAsyncToken OrElse (prevLogicalToken.Value.ToUpper = "ITERATOR")) AndAlso
                     (prevLogicalToken.PrevLogicalToken IsNot Nothing) AndAlso
                     ((prevLogicalToken.PrevLogicalToken.IsLeftParenToken) OrElse
                      (prevLogicalToken.PrevLogicalToken.IsCommaToken) OrElse
                      (prevLogicalToken.PrevLogicalToken.IsEqualsToken)))) Then

                Dim lambdaFunctionToken As New LambdaFunctionToken
                lambdaFunctionToken.PopulateFrom(undefinedToken)

                ' Iterator detection uses the Shared prevToken, the raw word from the previous
                ' call, so "Iterator Function" is flagged only when the two words were classified
                ' one after the other.
                If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2012OrGreater) Then
                  ' https://msdn.microsoft.com/en-us/library/vstudio/vstudio_addnews.aspx?6f905c92-1e0a-4dea-b206-154f3b618abc
                  If ((Not prevToken Is Nothing) AndAlso (prevToken.Value.ToUpper = "ITERATOR")) Then
                    lambdaFunctionToken.IsIterator = True
                  End If
                End If
                Return lambdaFunctionToken
              End If
            End If

            ' Reached when the project is older than IsVS2008OrGreater or the context is not a
            ' lambda, so "End Function" and every declaration become FunctionToken.
            Dim functionToken As New FunctionToken
            functionToken.PopulateFrom(undefinedToken)
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2012OrGreater) Then
              ' https://msdn.microsoft.com/en-us/library/vstudio/vstudio_addnews.aspx?6f905c92-1e0a-4dea-b206-154f3b618abc
              If ((Not prevToken Is Nothing) AndAlso (prevToken.Value.ToUpper = "ITERATOR")) Then
                functionToken.IsIterator = True
              End If
            End If
            Return functionToken

          Case [GET]
            Dim getToken As New GetToken
            getToken.PopulateFrom(undefinedToken)
            Return getToken

          Case TokenTypes.[GETTYPE]
            Dim getTypeToken As New GetTypeToken
            getTypeToken.PopulateFrom(undefinedToken)
            Return getTypeToken

          Case [GOSUB]
            Dim goSubToken As New GoSubToken
            goSubToken.PopulateFrom(undefinedToken)
            Return goSubToken

          Case [GOTO]
            Dim gotoToken As New GotoToken
            gotoToken.PopulateFrom(undefinedToken)
            Return gotoToken

          Case TokenTypes.GREATER_THAN
            Dim greaterThanToken As New GreaterThanToken
            greaterThanToken.PopulateFrom(undefinedToken)
            Return greaterThanToken

          Case GREATER_THAN_EQUALS
            Dim greaterThanEqualsToken As New GreaterThanOrEqualToken
            greaterThanEqualsToken.PopulateFrom(undefinedToken)
            Return greaterThanEqualsToken

          Case GROUP
            ' Group is accepted only on query lines; after a comma, Into or equals token it is
            ' left to the fallbacks, as with the Group in "Into g = Group".
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              ' Need to check that previous token is not a comma, into or an equals.
              ' If it is one of these then do not treat the token value as a type name.
              Dim prevToken As Token = undefinedToken.PrevLogicalToken
              If (Not prevToken Is Nothing) Then
                ' Runtime types are compared exactly with Is, so a subclass of CommaToken,
                ' IntoToken or EqualsToken would not count as a match.
                Dim prevTokenType As Type = prevToken.GetType
                If ((Not prevToken Is Nothing) AndAlso
                    ((prevTokenType Is GetType(CommaToken)) OrElse
                     (prevTokenType Is GetType(IntoToken)) OrElse
                     (prevTokenType Is GetType(EqualsToken)))) Then
                  ' do not treat the token as a type name
                  Exit Select
                End If
              End If

              Dim groupToken As New GroupToken
              groupToken.PopulateFrom(undefinedToken)
              Return groupToken
            End If

          Case [HANDLES]
            Dim handlesToken As New HandlesToken
            handlesToken.PopulateFrom(undefinedToken)
            Return handlesToken

          Case [IF]
            Dim ifToken As New IfToken
            ifToken.PopulateFrom(undefinedToken)
            Return ifToken

          Case [IMPLEMENTS]
            Dim implementsToken As New ImplementsToken
            implementsToken.PopulateFrom(undefinedToken)
            Return implementsToken

          Case [IMPORTS]
            Dim importsToken As New ImportsToken
            importsToken.PopulateFrom(undefinedToken)
            Return importsToken

          Case [IN]
            Dim inToken As New InToken
            inToken.PopulateFrom(undefinedToken)
            Return inToken

          Case [INHERITS]
            Dim inheritsToken As New InheritsToken
            inheritsToken.PopulateFrom(undefinedToken)
            Return inheritsToken

          Case INTEGER_VARIABLE_TYPE
            Dim integerVariableTypeToken As New IntegerVariableTypeToken
            integerVariableTypeToken.PopulateFrom(undefinedToken)
            Return integerVariableTypeToken

          Case [INTERFACE]
            Dim interfaceToken As New InterfaceToken
            interfaceToken.PopulateFrom(undefinedToken)
            Return interfaceToken

          Case INTO
            ' Into needs no ContainsLinqQueryExpression check, only the project level and a line
            ' outside an Enum.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum)) Then
              Dim intoToken As New IntoToken
              intoToken.PopulateFrom(undefinedToken)
              Return intoToken
            End If

          Case [IS]
            Dim isToken As New IsToken
            isToken.PopulateFrom(undefinedToken)
            Return isToken

          Case [ISNOT]
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2005OrGreater) Then
              Dim isNotToken As New IsNotToken
              isNotToken.PopulateFrom(undefinedToken)
              Return isNotToken
            End If

          Case JOIN
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim joinToken As New JoinToken
              joinToken.PopulateFrom(undefinedToken)
              Return joinToken
            End If

          Case TokenTypes.LEFT_PAREN
            Dim leftParenToken As New LeftParenToken
            leftParenToken.PopulateFrom(undefinedToken)
            Return leftParenToken

          Case TokenTypes.LEFT_SHIFT
            Dim leftShiftToken As New LeftShiftToken
            leftShiftToken.PopulateFrom(undefinedToken)
            Return leftShiftToken

          Case LEFT_SHIFT_EQUALS
            Dim leftShiftEqualsToken As New LeftShiftEqualsToken
            leftShiftEqualsToken.PopulateFrom(undefinedToken)
            Return leftShiftEqualsToken

          Case RIGHT_SHIFT_EQUALS
            Dim rightShiftEqualsToken As New RightShiftEqualsToken
            rightShiftEqualsToken.PopulateFrom(undefinedToken)
            Return rightShiftEqualsToken

          Case TokenTypes.LESS_THAN
            Dim lessThanToken As New LessThanToken
            lessThanToken.PopulateFrom(undefinedToken)
            Return lessThanToken

          Case LESS_THAN_EQUALS
            Dim lessThanEqualsToken As New LessThanOrEqualToken
            lessThanEqualsToken.PopulateFrom(undefinedToken)
            Return lessThanEqualsToken

          Case [LET]
            ' Let and the query equals are not blocked inside an Enum, unlike the other query
            ' words, but still need ContainsLinqQueryExpression.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso ul.ContainsLinqQueryExpression) Then
              Dim letToken As New LetToken
              letToken.PopulateFrom(undefinedToken)
              Return letToken
            End If

          Case [LIB]
            Dim libToken As New LibToken
            libToken.PopulateFrom(undefinedToken)
            Return libToken

          Case [LIKE]
            Dim likeToken As New LikeToken
            likeToken.PopulateFrom(undefinedToken)
            Return likeToken

          Case TokenTypes.LINE_CONTINUATION
            Dim lineContinuationToken As New LineContinuationToken
            lineContinuationToken.PopulateFrom(undefinedToken)
            Return lineContinuationToken

          Case LINQ_EQUALS
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso ul.ContainsLinqQueryExpression) Then
              Dim linqEqualsToken As New LinqEqualsToken
              linqEqualsToken.PopulateFrom(undefinedToken)
              Return linqEqualsToken
            End If

          Case [LOOP]
            Dim loopToken As New LoopToken
            loopToken.PopulateFrom(undefinedToken)
            Return loopToken

          Case [ME]
            Dim meToken As New MeToken
            meToken.PopulateFrom(undefinedToken)
            Return meToken

          Case [MOD]
            Dim modulusToken As New ModulusToken
            modulusToken.PopulateFrom(undefinedToken)
            Return modulusToken

          Case [MODULE]
            Dim moduleToken As New ModuleToken
            moduleToken.PopulateFrom(undefinedToken)
            Return moduleToken

          Case TokenTypes.MULTIPLICATION
            Dim multiplicationToken As New MultiplicationToken
            multiplicationToken.PopulateFrom(undefinedToken)
            Return multiplicationToken

          Case MULTIPLICATION_EQUALS
            Dim multiplicationEqualsToken As New MultiplicationEqualsToken
            multiplicationEqualsToken.PopulateFrom(undefinedToken)
            Return multiplicationEqualsToken

          Case [MUSTINHERIT]
            Dim mustInheritToken As New MustInheritToken
            mustInheritToken.PopulateFrom(undefinedToken)
            Return mustInheritToken

          Case [MUSTOVERRIDE]
            Dim mustOverRideToken As New MustOverrideToken
            mustOverRideToken.PopulateFrom(undefinedToken)
            Return mustOverRideToken

          Case [MYBASE]
            Dim myBaseToken As New MyBaseToken
            myBaseToken.PopulateFrom(undefinedToken)
            Return myBaseToken

          Case [MYCLASS]
            Dim myClassToken As New MyClassToken
            myClassToken.PopulateFrom(undefinedToken)
            Return myClassToken

          Case [NAMESPACE]
            Dim namespaceToken As New NamespaceToken
            namespaceToken.PopulateFrom(undefinedToken)
            Return namespaceToken

          Case [NARROWING]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim narrowingToken As New NarrowingToken
              narrowingToken.PopulateFrom(undefinedToken)
              Return narrowingToken
            End If

          Case [NEW]
            Dim newToken As New NewToken
            newToken.PopulateFrom(undefinedToken)
            Return newToken

          Case [NEXT]
            Dim nextToken As New NextToken
            nextToken.PopulateFrom(undefinedToken)
            Return nextToken

          Case [NOT]
            Dim notToken As New NotToken
            notToken.PopulateFrom(undefinedToken)
            Return notToken

          Case NOT_EQUALS
            Dim notEqualsToken As New NotEqualToken
            notEqualsToken.PopulateFrom(undefinedToken)
            Return notEqualsToken

          Case [NOTHING]
            Dim nothingToken As New NothingToken
            nothingToken.PopulateFrom(undefinedToken)
            Return nothingToken

          Case [NOTINHERITABLE]
            Dim notInheritableToken As New NotInheritableToken
            notInheritableToken.PopulateFrom(undefinedToken)
            Return notInheritableToken

          Case [NOTOVERRIDABLE]
            Dim notOverridableToken As New NotOverridableToken
            notOverridableToken.PopulateFrom(undefinedToken)
            Return notOverridableToken

          Case [OF]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim ofToken As New OfToken
              ofToken.PopulateFrom(undefinedToken)
              Return ofToken
            End If

          Case OFF
            If (Not inEnum) Then
              Dim offToken As New OffToken
              offToken.PopulateFrom(undefinedToken)
              Return offToken
            End If

          Case [ON]
            Dim onToken As New OnToken
            onToken.PopulateFrom(undefinedToken)
            Return onToken

          Case [OPERATOR]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim operatorKeywordToken As New OperatorKeywordToken
              operatorKeywordToken.PopulateFrom(undefinedToken)
              Return operatorKeywordToken
            End If

          Case [OPTION]
            Dim optionToken As New OptionToken
            optionToken.PopulateFrom(undefinedToken)
            Return optionToken

          Case [OPTIONAL]
            Dim optionalToken As New OptionalToken
            optionalToken.PopulateFrom(undefinedToken)
            Return optionalToken

          Case [OR]
            Dim orToken As New OrToken
            orToken.PopulateFrom(undefinedToken)
            Return orToken

          Case [ORDER]
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim orderToken As New OrderToken
              orderToken.PopulateFrom(undefinedToken)
              Return orderToken
            End If

          Case [ORELSE]
            Dim orElseToken As New OrElseToken
            orElseToken.PopulateFrom(undefinedToken)
            Return orElseToken

          Case [OUT]
            ' Out is a keyword only in IsVS2010OrGreater projects when IsForGenericVariance places
            ' it in an Of type-parameter list, as in "Interface IProducer(Of Out T)"; anywhere
            ' else Out stays an identifier.
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2010OrGreater)) Then
              If (IsForGenericVariance(undefinedToken)) Then
                Dim outToken As New OutToken
                outToken.PopulateFrom(undefinedToken)
                Return outToken
              End If
            End If

          Case [OVERLOADS]
            Dim overloadsToken As New OverloadsToken
            overloadsToken.PopulateFrom(undefinedToken)
            Return overloadsToken

          Case [OVERRIDABLE]
            Dim overridableToken As New OverridableToken
            overridableToken.PopulateFrom(undefinedToken)
            Return overridableToken

          Case [OVERRIDES]
            Dim overridesToken As New OverridesToken
            overridesToken.PopulateFrom(undefinedToken)
            Return overridesToken

          Case [PARAMARRAY]
            Dim paramArrayToken As New ParamArrayToken
            paramArrayToken.PopulateFrom(undefinedToken)
            Return paramArrayToken

          Case [PARTIAL]
            If ((CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim partialToken As New PartialToken
              partialToken.PopulateFrom(undefinedToken)
              Return partialToken
            End If

          Case POUND_CONST
            Dim poundConstToken As New PoundConstToken
            poundConstToken.PopulateFrom(undefinedToken)
            Return poundConstToken

          Case POUND_ELSE
            Dim poundElseToken As New PoundElseToken
            poundElseToken.PopulateFrom(undefinedToken)
            Return poundElseToken

          Case POUND_ELSEIF
            Dim poundElseIfToken As New PoundElseIfToken
            poundElseIfToken.PopulateFrom(undefinedToken)
            Return poundElseIfToken

          Case POUND_END
            Dim poundEndToken As New PoundEndToken
            poundEndToken.PopulateFrom(undefinedToken)
            Return poundEndToken

          Case POUND_EXTERNAL_SOURCE
            Dim poundExternalSourceToken As New PoundExternalSourceToken
            poundExternalSourceToken.PopulateFrom(undefinedToken)
            Return poundExternalSourceToken

          Case POUND_EXTERNAL_CHECKSUM
            If ((CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim poundExternalChecksumToken As New PoundExternalChecksumToken
              poundExternalChecksumToken.PopulateFrom(undefinedToken)
              Return poundExternalChecksumToken
            End If

          Case POUND_IF
            Dim poundIfToken As New PoundIfToken
            poundIfToken.PopulateFrom(undefinedToken)
            Return poundIfToken

          Case POUND_REGION
            Dim poundRegionToken As New PoundRegionToken
            poundRegionToken.PopulateFrom(undefinedToken)
            Return poundRegionToken

          Case PRESERVE
            Dim preserveToken As New PreserveToken
            preserveToken.PopulateFrom(undefinedToken)
            Return preserveToken

          Case [PRIVATE]
            Dim privateToken As New PrivateToken
            privateToken.PopulateFrom(undefinedToken)
            Return privateToken

          Case [PROPERTY]
            Dim propertyToken As New PropertyToken
            propertyToken.PopulateFrom(undefinedToken)
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2012OrGreater) Then
              ' https://msdn.microsoft.com/en-us/library/vstudio/vstudio_addnews.aspx?6f905c92-1e0a-4dea-b206-154f3b618abc
              If ((Not prevToken Is Nothing) AndAlso (prevToken.Value.ToUpper = "ITERATOR")) Then
                ' Property gets the same raw-previous-word Iterator check as Function, under
                ' IsVS2012OrGreater.
                propertyToken.IsIterator = True
              End If
            End If
            Return propertyToken

          Case [PROTECTED]
            Dim protectedToken As New ProtectedToken
            protectedToken.PopulateFrom(undefinedToken)
            Return protectedToken

          Case [PUBLIC]
            Dim publicToken As New PublicToken
            publicToken.PopulateFrom(undefinedToken)
            Return publicToken

          Case [RAISEEVENT]
            Dim raiseEventToken As New RaiseEventToken
            raiseEventToken.PopulateFrom(undefinedToken)
            Return raiseEventToken

          Case [READONLY]
            Dim readOnlyToken As New ReadOnlyToken
            readOnlyToken.PopulateFrom(undefinedToken)
            Return readOnlyToken

          Case [REDIM]
            Dim reDimToken As New ReDimToken
            reDimToken.PopulateFrom(undefinedToken)
            Return reDimToken

          Case REGION
            ' Region is a keyword when the raw text is "#Region" or when it follows a #End token,
            ' as in "#End Region"; a plain word Region falls through as an identifier.
            If ((u.Value.ToUpper = "#REGION") OrElse
                ((u.PrevLogicalToken IsNot Nothing) AndAlso
                 (u.PrevLogicalToken.IsPoundEndToken))) Then

              Dim regionToken As New RegionToken
              regionToken.PopulateFrom(undefinedToken)
              Return regionToken
            End If

          Case [REM]
            Dim remToken As New RemToken
            remToken.PopulateFrom(undefinedToken)
            Return remToken

          Case [REMOVEHANDLER]
            Dim removeHandlerToken As New RemoveHandlerToken
            removeHandlerToken.PopulateFrom(undefinedToken)
            Return removeHandlerToken

          Case [RESUME]
            Dim resumeToken As New ResumeToken
            resumeToken.PopulateFrom(undefinedToken)
            Return resumeToken

          Case [RETURN]
            Dim returnToken As New ReturnToken
            returnToken.PopulateFrom(undefinedToken)
            Return returnToken

          Case TokenTypes.RIGHT_PAREN
            Dim rightParenToken As New RightParenToken
            rightParenToken.PopulateFrom(undefinedToken)
            Return rightParenToken

          Case TokenTypes.RIGHT_SHIFT
            Dim rightShiftToken As New RightShiftToken
            rightShiftToken.PopulateFrom(undefinedToken)
            Return rightShiftToken

          Case [SELECT]
            Dim selectToken As New SelectToken
            selectToken.PopulateFrom(undefinedToken)
            Return selectToken

          Case [SET]
            Dim setToken As New SetToken
            setToken.PopulateFrom(undefinedToken)
            Return setToken

          Case [SHADOWS]
            Dim shadowsToken As New ShadowsToken
            shadowsToken.PopulateFrom(undefinedToken)
            Return shadowsToken

          Case [SHARED]
            Dim sharedToken As New SharedToken
            sharedToken.PopulateFrom(undefinedToken)
            Return sharedToken

          Case [SHORT]
            Dim shortVariableTypeToken As New ShortVariableTypeToken
            shortVariableTypeToken.PopulateFrom(undefinedToken)
            Return shortVariableTypeToken

          Case [SINGLE]
            Dim singleToken As New SingleToken
            singleToken.PopulateFrom(undefinedToken)
            Return singleToken

          Case SKIP
            If ((CurrentProject IsNot Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim skipToken As New SkipToken
              skipToken.PopulateFrom(undefinedToken)
              Return skipToken
            End If

          Case [STATIC]
            Dim staticToken As New StaticToken
            staticToken.PopulateFrom(undefinedToken)
            Return staticToken

          Case [STEP]
            Dim stepToken As New StepToken
            stepToken.PopulateFrom(undefinedToken)
            Return stepToken

          Case [STOP]
            Dim stopToken As New StopToken
            stopToken.PopulateFrom(undefinedToken)
            Return stopToken

          Case [STRICT]
            If (Not inEnum) Then
              Dim strictToken As New StrictToken
              strictToken.PopulateFrom(undefinedToken)
              Return strictToken
            End If

          Case [STRUCTURE]
            Dim structureToken As New StructureToken
            structureToken.PopulateFrom(undefinedToken)
            Return structureToken

          Case [SUB]
            ' Like Function, Sub becomes a LambdaSubToken after '(', ',' or '=', as in "AddHandler
            ' b.Click, Sub() Beep()"; unlike Function, it does not look back through Async or
            ' Iterator.
            If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater) Then
              Dim prevLogicalToken As Token = u.PrevLogicalToken
              If (prevLogicalToken IsNot Nothing) Then
                If ((prevLogicalToken.IsLeftParenToken) OrElse
                    (prevLogicalToken.IsCommaToken) OrElse
                    (prevLogicalToken.IsEqualsToken)) Then

                  Dim lambdaSubToken As New LambdaSubToken
                  lambdaSubToken.PopulateFrom(undefinedToken)
                  Return lambdaSubToken
                End If
              End If
            End If

            ' All other Sub occurrences, including "End Sub" and every Sub in a project below
            ' IsVS2008OrGreater, become SubToken.
            Dim subToken As New SubToken
            subToken.PopulateFrom(undefinedToken)
            Return subToken

          Case SUBTRACT
            Dim subtractionToken As New SubtractionToken
            subtractionToken.PopulateFrom(undefinedToken)
            Return subtractionToken

          Case SUBTRACT_EQUALS
            Dim subtractionEqualsToken As New SubtractionEqualsToken
            subtractionEqualsToken.PopulateFrom(undefinedToken)
            Return subtractionEqualsToken

          Case [SYNCLOCK]
            Dim syncLockToken As New SyncLockToken
            syncLockToken.PopulateFrom(undefinedToken)
            Return syncLockToken

          Case TAKE
            If ((CurrentProject IsNot Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim takeToken As New TakeToken
              takeToken.PopulateFrom(undefinedToken)
              Return takeToken
            End If

          Case [THEN]
            Dim thenToken As New ThenToken
            thenToken.PopulateFrom(undefinedToken)
            Return thenToken

          Case [THROW]
            Dim throwToken As New ThrowToken
            throwToken.PopulateFrom(undefinedToken)
            Return throwToken

          Case [TO]
            Dim toToken As New ToToken
            toToken.PopulateFrom(undefinedToken)
            Return toToken

          Case [TRUE]
            Dim trueToken As New TrueToken
            trueToken.PopulateFrom(undefinedToken)
            Return trueToken

          Case [TRY]
            Dim tryToken As New TryToken
            tryToken.PopulateFrom(undefinedToken)
            Return tryToken

          Case [TRYCAST]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim tryCastToken As New TryCastToken
              tryCastToken.PopulateFrom(undefinedToken)
              ' TryCast is remembered as the latest conversion only when the project level admits
              ' the keyword at all.
              LastTypeConversionToken = tryCastToken
              Return tryCastToken
            End If

          Case [TYPEOF]
            Dim typeOfToken As New TypeOfToken
            typeOfToken.PopulateFrom(undefinedToken)
            Return typeOfToken

          Case UNICODE
            Dim unicodeToken As New UnicodeToken
            unicodeToken.PopulateFrom(undefinedToken)
            Return unicodeToken

          Case UNTIL
            Dim untilToken As New UntilToken
            untilToken.PopulateFrom(undefinedToken)
            Return untilToken

          Case [USING]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim usingToken As New UsingToken
              usingToken.PopulateFrom(undefinedToken)
              Return usingToken
            End If

          Case [VARIANT]
            Dim variantToken As New VariantToken
            variantToken.PopulateFrom(undefinedToken)
            Return variantToken

          Case TokenTypes.VBCRLF
            Dim vbCrLfToken As New VbCrLfToken
            vbCrLfToken.PopulateFrom(undefinedToken)
            Return vbCrLfToken

          Case TokenTypes.VBTAB
            Dim vbTabToken As New VbTabToken
            vbTabToken.PopulateFrom(undefinedToken)
            Return vbTabToken

          Case [WHEN]
            Dim whenToken As New WhenToken
            whenToken.PopulateFrom(undefinedToken)
            Return whenToken

          Case WHERE
            If ((CurrentProject IsNot Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso (Not inEnum) AndAlso ul.ContainsLinqQueryExpression) Then
              Dim whereToken As New WhereToken
              whereToken.PopulateFrom(undefinedToken)
              Return whereToken
            End If

          Case [WHILE]
            Dim whileToken As New WhileToken
            whileToken.PopulateFrom(undefinedToken)
            Return whileToken

          Case [WIDENING]
            If ((Not CurrentProject Is Nothing) AndAlso (CurrentProject.IsVS2005OrGreater)) Then
              Dim wideningToken As New WideningToken
              wideningToken.PopulateFrom(undefinedToken)
              Return wideningToken
            End If

          Case [WITH]
            Dim withToken As New WithToken
            withToken.PopulateFrom(undefinedToken)
            ' Marks the owning line as containing With, skipped when PopulateFrom left the token
            ' without a LogicalLine.
            If (Not withToken.LogicalLine Is Nothing) Then
              withToken.LogicalLine.HasWithToken = True
            End If
            Return withToken

          Case [WITHEVENTS]
            Dim withEventsToken As New WithEventsToken
            withEventsToken.PopulateFrom(undefinedToken)
            Return withEventsToken

          Case [WRITEONLY]
            Dim writeOnlyToken As New WriteOnlyToken
            writeOnlyToken.PopulateFrom(undefinedToken)
            Return writeOnlyToken

          Case [XOR]
            Dim xorToken As New XorToken
            xorToken.PopulateFrom(undefinedToken)
            Return xorToken

          Case DECIMAL_TOKEN
            ' Literal categories are built directly from the token's collection, index, text,
            ' attribute flag and position rather than through PopulateFrom, and they are not
            ' recorded with AddTokenType beyond the lookup's code.
            Return New DecimalToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

          Case INTEGER_TOKEN
            Return New IntegerToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

          Case HEX_TOKEN
            Return New HexToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

          Case OCTAL_TOKEN
            Return New OctalToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

          Case DATE_TOKEN
            Return New DateToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

          Case FLOATING_POINT_TOKEN
            Return New FloatingPointToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

          Case TYPE_NAME_TOKEN
            ' The With initializer copies IsNullable without checking the project level, unlike
            ' the conversion, New and identifier fallbacks further down.
            Return New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos) With {.IsNullable = u.IsNullable}

          Case MAYBE_TYPE_NAME_TOKEN
            ' A possible type name is confirmed when it ends a TypeOf ... Is test. For "TypeOf x
            ' Is Foo" the third logical token before Foo is TypeOf, so Foo becomes a TypeNameToken
            ' and TYPE_NAME_TOKEN is recorded when the line is being built.
            Dim previousToken As Token = u.PrevThirdLogicalToken

            If ((previousToken IsNot Nothing) AndAlso
                (previousToken.IsTypeOfToken)) Then
              If (logicalLine Is Nothing) Then
                ul.AddTokenType(TYPE_NAME_TOKEN)
              End If

              Return New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos) With {.IsNullable = u.IsNullable}
            End If

            ' Second form, a parenthesised operand: in "TypeOf (x) Is Foo" the token two back from
            ' Foo is ')', and the token before its matching '(' is TypeOf. If neither form
            ' matches, the case ends without returning and the later heuristics decide.
            previousToken = u.PrevSecondLogicalToken

            If ((previousToken IsNot Nothing) AndAlso
                (previousToken.IsRightParenToken)) Then

              Dim rightParenToken As RightParenToken = CType(previousToken, RightParenToken)
              Dim leftParenToken As LeftParenToken = rightParenToken.MatchingLeftParenToken

              If (leftParenToken IsNot Nothing) Then

                previousToken = leftParenToken.PrevLogicalToken

                If ((previousToken IsNot Nothing) AndAlso
                    (previousToken.IsTypeOfToken)) Then
                  If (logicalLine Is Nothing) Then
                    ul.AddTokenType(TYPE_NAME_TOKEN)
                  End If

                  Return New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos) With {.IsNullable = u.IsNullable}
                End If
              End If
            End If
        End Select 'of C++ select
      End If

      ' If we reach this point then the current token was not classified by the C++
      ' ClassifyToken function

      If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2017OrGreater) Then
        ' Binary literals such as "&B1010" are recognised only in IsVS2017OrGreater projects, and
        ' only after the lookup produced no token.
        If (undefinedToken.Value Like "&B*") Then
          Return New BinaryLiteralToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)
        End If
      End If

      ' Generic argument lists: when the token follows a comma, the walk below goes left to see
      ' whether that comma sits directly inside an Of list.
      If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2005OrGreater) Then

        ' No need to check if the current token has only letters and underscores because then
        ' it would not have been classified by the C++ code.
        ' The C++ code handles what we want to check below.

        Dim prevLogicalTypeToken As Token = u.PrevLogicalToken

        If ((Not prevLogicalTypeToken Is Nothing) AndAlso
            (prevLogicalTypeToken.IsCommaToken)) Then

          prevLogicalTypeToken = prevLogicalTypeToken.PrevLogicalToken


          ' Depth while walking left: 0 is the level of the comma, and a ')' passed on the way
          ' makes it negative until its '(' is met.
          Dim bracketNestingCount As Integer = 0

          Do While (Not prevLogicalTypeToken Is Nothing)

            ' A '(' at depth 0 opens an ordinary argument list, as in "F(a, b)", so the scan stops
            ' and the token is not taken as a type name here.
            If (prevLogicalTypeToken.IsLeftParenToken) Then
              If (bracketNestingCount = 0) Then
                Exit Do
              Else
                ' Reached only at negative depth, so adding 1 closes the nested group that a ')'
                ' opened.
                bracketNestingCount += 1
              End If
            ElseIf (prevLogicalTypeToken.IsRightParenToken) Then
              bracketNestingCount -= 1
            Else
              ' An Of at depth 0 means the comma separates type arguments. For "Dictionary(Of
              ' Integer, String)", classifying String walks from Integer to Of at depth 0; in
              ' "Foo(Of Bar(Of X), Y)" the inner Of is met at depth -1 and skipped, and the outer
              ' Of decides.
              If ((prevLogicalTypeToken.IsOfToken) And
                  (bracketNestingCount = 0)) Then

                If (logicalLine Is Nothing) Then
                  ul.AddTokenType(TYPE_NAME_TOKEN)
                End If

                Return New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos) With {.IsNullable = u.IsNullable}
              End If
            End If

            prevLogicalTypeToken = prevLogicalTypeToken.PrevLogicalToken
          Loop
        End If
      End If

      ' A token directly after "GetType(" is the type operand, as in "GetType(String)", and is
      ' recorded as TYPE_NAME_TOKEN when the line is being built.
      Dim prevLogToken As Token = u.PrevLogicalToken

      If ((Not prevLogToken Is Nothing) AndAlso
          (prevLogToken.IsLeftParenToken)) Then

        prevLogToken = prevLogToken.PrevLogicalToken

        If ((Not prevLogToken Is Nothing) AndAlso
            (prevLogToken.IsGetTypeToken)) Then

          If (logicalLine Is Nothing) Then
            ul.AddTokenType(TYPE_NAME_TOKEN)
          End If

          Return New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos) With {.IsNullable = u.IsNullable}
        End If
      End If

      ' Words the lookup does not treat as keywords, checked by their upper-cased text; a case
      ' that does not return falls through to the remaining heuristics.
      Select Case u.Value.ToUpper
        Case "C"
          ' A lone C right after a string literal is the Char type character, as in "a"c: the
          ' preceding StringToken is replaced by its CharacterToken, the last recorded line type
          ' is overwritten with STRING_TOKEN, and Nothing is returned instead of a token for the
          ' C.
          If ((u.PrevLogicalToken IsNot Nothing) AndAlso (u.PrevLogicalToken.IsStringToken)) Then
            Dim charToken As CharacterToken = CType(u.PrevLogicalToken, StringToken).ToCharacterToken
            u.SetPrevLogicalToken(charToken)
            ul.TokenTypes(ul.NbrTokenTypes - 1) = STRING_TOKEN
            Return Nothing
          End If

        Case "ASYNC"

          ' C++ code did not classify this token so check it is valid
          If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2012OrGreater) Then
            ' Async and Await are contextual: they need IsVS2012OrGreater and their token class's
            ' own Match test, otherwise they fall through to become identifiers.
            If (AsyncToken.Match(undefinedToken)) Then
              Dim asyncToken As New AsyncToken
              asyncToken.PopulateFrom(undefinedToken)
              Return asyncToken
            End If
          End If

        Case "AWAIT"

          ' C++ code did not classify this token so check it is valid
          If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2012OrGreater) Then
            If (AwaitToken.Match(undefinedToken)) Then
              Dim awaitToken As New AwaitToken
              awaitToken.PopulateFrom(undefinedToken)
              Return awaitToken
            End If
          End If

        Case "NAMEOF"
          ' NameOf is accepted on its text alone once the project is IsVS2015OrGreater, with no
          ' context check.
          If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2015OrGreater) Then
            Dim nameOfToken As New NameOfToken
            nameOfToken.PopulateFrom(undefinedToken)
            Return nameOfToken
          End If

      End Select

      ' Second argument of a type conversion: for "CType(obj, Foo)", Foo follows a comma and
      ' LastTypeConversionToken is that CType on the same line, so the walk goes back through obj
      ' to '(' and finds CType before it.
      If ((u.PrevLogicalToken IsNot Nothing) AndAlso
          (u.PrevLogicalToken.IsCommaToken) AndAlso
          (LastTypeConversionToken IsNot Nothing) AndAlso
          (LastTypeConversionToken.LogicalLine Is u.LogicalLine)) Then

        Dim pt As Token = u.PrevLogicalToken

        Do While (Not pt Is Nothing)

          ' A ')' jumps to its matching '(' and the loop's last step then moves before it, so a
          ' nested call as in "CType(f(a, b), Foo)" is passed over as a whole.
          If (pt.IsRightParenToken) Then
            pt = CType(pt, RightParenToken).MatchingLeftParenToken
          ElseIf (pt.IsLeftParenToken) Then
            ' Use pt.PrevLogicalToken because CTypeToken theoretically cannot be followed by '('
            pt = pt.PrevLogicalToken
            ' The first unmatched '(' decides: if the token before it is not a type conversion,
            ' the walk stops and the name is left to the later checks.
            If ((pt Is Nothing) OrElse (Not pt.IsTypeConversionToken)) Then
              Exit Do
            Else
              Dim tnt As New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

              ' The conversion path copies IsNullable only for IsVS2008OrGreater and does not call
              ' AddTokenType.
              If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater) Then
                tnt.IsNullable = u.IsNullable
              End If

              Return tnt
            End If
          End If

          pt = pt.PrevLogicalToken
        Loop
      End If

      ' Key marks an anonymous-type member only in an initializer that follows With: Key must
      ' follow a comma or an array start token, and the nearest array start to its left must come
      ' right after a With token.
      If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater AndAlso
          (u.Value.ToUpper = "KEY")) Then

        Dim prevLogToken1 As Token = u.PrevLogicalToken

        If ((prevLogToken1 IsNot Nothing) AndAlso
            (prevLogToken1.IsCommaToken OrElse prevLogToken1.IsArrayStartToken)) Then

          ' The walk stops at the first array start found going left, even if it belongs to a
          ' nested initializer, and only that one is checked for a preceding With.
          Do While ((prevLogToken1 IsNot Nothing) AndAlso
                    (Not prevLogToken1.IsArrayStartToken))

            prevLogToken1 = prevLogToken1.PrevLogicalToken
          Loop

          If ((Not prevLogToken1 Is Nothing) AndAlso (prevLogToken1.IsArrayStartToken)) Then
            prevLogToken1 = prevLogToken1.PrevLogicalToken
            If ((prevLogToken1 IsNot Nothing) AndAlso (prevLogToken1.IsWithToken)) Then

              Dim keyToken As New KeyToken
              keyToken.PopulateFrom(undefinedToken)
              Return keyToken
            End If
          End If
        End If
      End If

      ' A name right after New is the type being constructed, as in "New StringBuilder()". This
      ' path, like the conversion and Key paths, does not call AddTokenType.
      If ((Not undefinedToken.PrevLogicalToken Is Nothing) AndAlso
          (undefinedToken.PrevLogicalToken.IsNewToken)) Then

        Dim typeNameToken As New TypeNameToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

        If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater) Then
          typeNameToken.IsNullable = u.IsNullable
        End If
        Return typeNameToken
      End If

      ' The current token has not yet been classified as anything, so let's classify it as an identifier reference
      If (logicalLine Is Nothing) Then
        ' Last resort: anything not recognised above is a reference to some identifier, recorded
        ' as IDENTIFIER_REFERENCE_TOKEN when the line is being built.
        ul.AddTokenType(IDENTIFIER_REFERENCE_TOKEN)
      End If
      Dim identifierReferenceToken As New IdentifierReferenceToken(u.LogicalLineTokenCollection, u.LogicalLineIndex, u.Value, u.IsInAttribute, u.PhysicalLinePos)

      ' IsNullable is carried over only for IsVS2008OrGreater projects.
      If ((Not CurrentProject Is Nothing) AndAlso CurrentProject.IsVS2008OrGreater) Then
        identifierReferenceToken.IsNullable = u.IsNullable
      End If

      Return identifierReferenceToken

    Catch ex As Exception
      ' something we did not mean to do
      HandleException(ex)
      ' Any exception from the branches above ends here: it goes to HandleException and the caller
      ' gets Nothing, the same value the Char-suffix case returns.
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' The Shared prevToken is an UndefinedToken, so its raw "DIM", "PUBLIC", "PRIVATE" or "PROTECTED"
  ''' text is compared. The typed checks cover tokens that were already classified.
  ''' </summary>
  Private Shared Function PrevTokenIsVariableDeclaration(prevToken As Token) As Boolean
    If (prevToken Is Nothing) Then
      Return False
    End If
    ' Raw words are compared upper-cased, so "dim" and "Private" both match; other modifiers such
    ' as Friend or Shared do not count as a declaration.
    If ((prevToken.IsUndefinedToken) AndAlso
        (Array.IndexOf(New String() {"DIM", "PUBLIC", "PRIVATE", "PROTECTED"}, prevToken.Value.ToUpper) >= 0)) Then
      Return True
    End If
    If ((prevToken.IsDimToken) OrElse (prevToken.IsPublicToken) OrElse (prevToken.IsPrivateToken) OrElse (prevToken.IsProtectedToken)) Then
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Reports whether an In or Out word sits in an Of type-parameter list: True when it follows Of
  ''' directly, or when it follows a comma and a leftward scan reaches an Of at depth 0. For
  ''' "Interface I(Of In T, Out U)", Out follows a comma, and the scan passes T and In and finds Of
  ''' at depth 0.
  ''' </summary>
  Private Shared Function IsForGenericVariance(inOrOutToken As Token) As Boolean
    Dim pt As Token = inOrOutToken.PrevLogicalToken

    If (pt Is Nothing) Then
      Return False
    End If

    If (pt.IsOfToken) Then
      Return True
    End If

    If (Not pt.IsCommaToken) Then
      Return False
    End If

    ' The scan starts at the comma itself. Walking left, ')' subtracts 1 and '(' adds 1, so in
    ' "I(Of T(Of X), Out U)" the inner Of is seen at -1 and skipped, and the outer Of is found
    ' once the inner '(' brings the depth back to 0.
    Dim bracketNestingCount As Integer = 0

    ' The only exits are finding Of at depth 0 or running out of tokens, so the scan can cover
    ' everything to the left on the logical line; once an unclosed '(' is passed the depth stays
    ' above 0 unless a later ')' lowers it.
    Do While (Not pt Is Nothing)

      If (pt.IsLeftParenToken) Then
        bracketNestingCount += 1
      End If

      If (pt.IsRightParenToken) Then
        bracketNestingCount -= 1
      End If

      If ((bracketNestingCount = 0) AndAlso (pt.IsOfToken)) Then
        Return True
      End If

      pt = pt.PrevLogicalToken
    Loop
    Return False
  End Function

  ''' <summary>
  ''' Decides whether From is an ordinary name rather than a keyword, using the raw physical text
  ''' after it, the previous tokens and finally identifier resolution. True means a variable: after
  ''' ByRef or ByVal, or when an operator, ')' or ',' follows. False means a keyword: when '{' or "
  ''' IN " follows, after "New Name(...)", or when no definition is found.
  ''' </summary>
  Private Shared Function IsFromTokenAVariable(undefinedToken As UndefinedToken, ul As LogicalLine) As Boolean

    ' This method assumes that the LogicalLineTokenTypes property of the 
    ' LogicalLine parameter do not include a FromToken as this would only 
    ' happen if this method is called again or if this function is given
    ' the opportunity to process the same token twice

    Dim lineText As String = Mid(ul.PhysicalLine.Text.Trim, undefinedToken.PhysicalLinePos + 1)

    ' Check for ByRef preceding token even if it is not possible
    ' Do the check because sometimes it can mean that FROM is variable or string
    Dim pt As Token = undefinedToken.PrevLogicalToken
    If ((Not pt Is Nothing) AndAlso (pt.IsByRefOrByValToken)) Then
      Return True
    End If

    ' Mid keeps the text from 1-based position PhysicalLinePos + 1, and dropping its first four
    ' characters leaves what follows From. For "From c In items" the rest is "c In items", which
    ' contains " IN " once upper-cased, so From is a keyword; text of four characters or fewer
    ' skips these checks.
    If (lineText.Length > 4) Then
      lineText = Mid(lineText, 5).Trim

      Dim firstCharOfNextToken As String = Left(lineText, 1)

      ' Any of ')', ',', '+', '-', '*', '/', '<' or '>' straight after means From is an operand,
      ' as in "x = From + 1".
      If ("),+-*/<>".Contains(firstCharOfNextToken)) Then
        Return True
      End If

      ' '{' means a collection initializer, as in "New List(Of Integer) From {1, 2}".
      If (firstCharOfNextToken = "{") Then
        Return False
      End If

      If (lineText.ToUpper.Contains(" IN ")) Then
        Return False
      End If
    End If

    ' A From that follows "New Name(...)" is a collection initializer keyword even when the text
    ' after it gave no hint.
    If ((Not pt Is Nothing) AndAlso (pt.IsRightParenToken)) Then
      pt = CType(pt, RightParenToken).MatchingLeftParenToken
      If (Not pt Is Nothing) Then
        pt = pt.PrevLogicalToken
        If ((Not pt Is Nothing) AndAlso (pt.IsIdentifierReferenceToken)) Then
          pt = pt.PrevLogicalToken
          If ((Not pt Is Nothing) AndAlso (pt.IsNewToken)) Then
            Return False
          End If
        End If
      End If
    End If

    ' Finally From is resolved as a name: if ResolveIdentifier finds a definition, something named
    ' From is in scope and the word is treated as a variable; with no definition it stays a
    ' keyword.
    Dim irt As New IdentifierReferenceToken
    irt.PopulateFrom(undefinedToken)
    irt.ResolveIdentifier(True)

    If (irt.Definition Is Nothing) Then
      Return False
    End If

    Return True
  End Function
End Class
