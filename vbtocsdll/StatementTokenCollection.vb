' Renders one VB expression, held as a token slice, as C# text and infers that expression's type
' for the converter. ToTargetLanguage special-cases `New` constructs and Boolean expressions, and
' otherwise defers to the base collection. TypeToTargetType turns the definition returned by Type
' into a C# type name string and handles a few shapes, such as `New T(...)` and trailing
' `.ToString()`, before asking Type. Type runs an ordered cascade of heuristics in which the first
' matching rule wins, so moving a rule changes results. Several rules recurse through
' TypeToTargetType on one-token sub-collections. The results depend on the shared CurrentProject
' language-version flags and on ConvertTypesDuringConversion.
Imports System.Reflection

Public Class StatementTokenCollection
	Inherits TokenCollection

	''' <summary>
	''' Builds an empty collection. Type and TypeToTargetType both treat an empty collection as
	''' "object".
	''' </summary>
	Public Sub New()
	End Sub
	''' <summary>
	''' Builds a view over a range of another collection's tokens. Callers in this class pass the
	''' same index twice to get a one-token slice, and pass 1 and ContentsCount - 2 to drop a
	''' surrounding pair of parentheses.
	''' </summary>
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	''' <summary>
	''' Three `New` shapes are matched by exact token count. Other Boolean-typed expressions go to
	''' BooleanTypeToTargetLanguage, and everything else goes to the base rendering.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' For a bare `New Foo`, two tokens give "new Foo()". The "()" is appended only when the
		' rendered type text does not already end with it, so it is never doubled.
		If Me.ContentsCount = 2 AndAlso Me.FirstToken.Value.ToUpper = "NEW" Then
			Dim returnString = "new " & Me.SecondToken.ToTargetLanguage()
			If Right(returnString, 2) <> "()" Then
				returnString += "()"
			End If
			Return returnString
		End If
		' This matches six tokens `New T ( ) { x`, where the initializer has not been closed
		' inside this slice. Only the opening brace is emitted.
		If Me.ContentsCount = 6 AndAlso Me.FirstToken.Value.ToUpper = "NEW" AndAlso Me.ThirdToken.IsLeftParenToken AndAlso Me.FourthToken.IsRightParenToken AndAlso Me.FifthToken.IsArrayStartToken Then
			Return "new " & Me.SecondToken.ToTargetLanguage & "[] {" & Me.SixthToken.ToTargetLanguage
		End If
		' This is the same as the six-token case, but the seventh token closes the array
		' initializer, so the closing brace is emitted as well.
		If Me.ContentsCount = 7 AndAlso Me.FirstToken.Value.ToUpper = "NEW" AndAlso Me.ThirdToken.IsLeftParenToken AndAlso Me.FourthToken.IsRightParenToken AndAlso Me.FifthToken.IsArrayStartToken AndAlso Me.SeventhToken.IsArrayEndToken Then
			Return "new " & Me.SecondToken.ToTargetLanguage & "[] {" & Me.SixthToken.ToTargetLanguage & "}"
		End If
		If IsBooleanType(Me.TypeToTargetType) Then
			Return BooleanTypeToTargetLanguage()
		End If
		Return MyBase.ToTargetLanguage
	End Function
	Public Function BooleanTypeToTargetLanguage() As String
		' `EnumValue = Nothing` becomes a comparison with zero, because Nothing for an enum value
		' in VB is its default, zero. The enum is cast to int so it can be compared with the
		' literal.
		If Me.ContentsCount = 3 AndAlso Me.FirstLogicalToken.ReferencesEnumToken AndAlso Me.Token(1).IsEqualsToken AndAlso Me.Token(2).IsNothingToken Then
			Return "(int) " & Me.FirstLogicalToken.ToTargetLanguage & " == 0"
		End If
		' Outer parentheses are stripped from the base rendering so that the caller can wrap the
		' condition in its own parentheses without doubling them.
		Dim returnString = RemoveOutsideParenthesis(MyBase.ToTargetLanguage)
		Dim collectionType = Me.TypeToTargetType
		' An integer-typed expression used where a bool is needed is wrapped through
		' ModMain.ConvertToType, with "bool" as the target and the expression's own type as the
		' source.
		If IsBooleanType(collectionType) = False AndAlso IsIntegerType(collectionType) Then
			returnString = ModMain.ConvertToType(returnString, "bool", collectionType)
		End If
		Return returnString
	End Function
	''' <summary>
	''' Returns a collection without the outer parentheses only when the first logical token is "("
	''' and its matching ")" is the last logical token. For example, `(a + b)`, which has five
	''' tokens, yields indices 1..3, `a + b`. `(a) + (b)` is returned unchanged because the first
	''' "(" closes early. An unmatched "(" also returns Me.
	''' </summary>
	Public Function RemoveOutsideParens() As StatementTokenCollection
		If Me.FirstLogicalToken Is Nothing OrElse Me.FirstLogicalToken.IsLeftParenToken = False Then
			Return Me
		End If
		Dim leftStartParen = CType(Me.FirstLogicalToken, LeftParenToken)
		Dim rightEndParen = leftStartParen.MatchingRightParenToken
		If rightEndParen Is Nothing Then
			Return Me
		End If

		If rightEndParen Is Me.LastLogicalToken Then
			Return New StatementTokenCollection(Me, 1, Me.ContentsCount - 2)
		End If
		Return Me
	End Function
	''' <summary>
	''' The expression in C#, converted from its own type to the given type: a type name, or a
	''' definition (variable, property, ...) whose declared type is used.
	''' </summary>
	Public Function ConvertToType(ByVal toType As IIdentifierDefinition) As String
		' MyClass makes this class's own ToTargetLanguage run even if a subclass overrides it.
		Dim s As String = MyClass.ToTargetLanguage()
		If toType IsNot Nothing AndAlso Not toType.IsTypeNameToken Then toType = toType.Type
		' Unless ConvertTypesDuringConversion is set, the callers convert the text themselves.
		If toType Is Nothing OrElse Not ConvertTypesDuringConversion Then Return s
		' The source type passed to the conversion is this expression's own inferred C# type, and
		' the target is the rendered name of toType.
		Return ModMain.ConvertToType(s, CType(toType, IVBConverterObject).ToTargetLanguage(), TypeToTargetType())
	End Function

	''' <summary>
	''' Returns a C# type name string rather than a definition. When no rule in Type fits, the
	''' result is "object", with isGuess set through the ByRef parameter. Any exception is reported,
	''' and the text computed so far is returned, which may be "".
	''' </summary>
	Public Overridable Function TypeToTargetType(Optional ByRef isGuess As Boolean = False) As String

		Dim returnValue = ""
		Try

			If Me.ContentsCount = 0 Then
				Return "object"
			End If
			' From VS2010 on, a lone multi-line lambda gets no specific type and is reported as
			' "object".
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso Me.ContentsCount = 1 AndAlso Me.LastLogicalToken IsNot Nothing AndAlso Me.LastLogicalToken.IsMultiLineLambdaToken Then
				Return "object"
			End If

			' Typing works on the expression without its outer parentheses, so `(x)` and `x` get
			' the same result.
			Dim newStatementTokenCollection As StatementTokenCollection = Me.RemoveOutsideParens()
			Dim leadingToken As Token = newStatementTokenCollection.Token(0)

			' From VS2015 on, `NameOf(...)` is "string" only when its closing ")" ends the
			' expression or is followed by a comma or ")". This means it stands alone as a value
			' or an argument, not as part of a larger expression.
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater AndAlso leadingToken.IsNameOfToken AndAlso leadingToken.NextLogicalToken IsNot Nothing AndAlso leadingToken.NextLogicalToken.IsLeftParenToken Then
				Dim parenRight As RightParenToken = CType(leadingToken.NextLogicalToken, LeftParenToken).MatchingRightParenToken()
				If parenRight IsNot Nothing AndAlso (parenRight.NextLogicalToken Is Nothing OrElse (parenRight.NextLogicalToken IsNot Nothing AndAlso (parenRight.NextLogicalToken.IsCommaToken OrElse parenRight.NextLogicalToken.IsRightParenToken))) Then
					Return "string"
				End If
			End If

			Dim matchingRightParen As RightParenToken = Nothing
			' This detects `New T(`. matchingRightParen stays Nothing when the argument list is
			' not closed, and that sends the code to the later branches.
			If newStatementTokenCollection.ContentsCount > 2 AndAlso leadingToken.IsNewToken AndAlso newStatementTokenCollection.Token(2).IsLeftParenToken Then
				' see if the contents inside of parentheses were completed
				matchingRightParen = CType(newStatementTokenCollection.Token(2), LeftParenToken).MatchingRightParenToken
			End If

			If matchingRightParen IsNot Nothing Then
				Dim typeValue As String = newStatementTokenCollection.Token(1).ToTargetLanguage
				' A VB `String` is first spelled "System.String" here. The normalisation after the
				' If block turns it into "string".
				If newStatementTokenCollection.Token(1).Value.ToUpper = "STRING" Then
					typeValue = "System.String"
				End If
				' catch cases like: new type() { 1, 2, 3}.  This would be an array
				' otherwise return the "new type" construct as the type of the entire collection
				Dim nextToken As Token = matchingRightParen.NextLogicalToken
				' `New T() {1, 2, 3}` builds an array, so "[]" is appended to the element type.
				' Without a following initializer, the constructed type itself is the result.
				If nextToken IsNot Nothing AndAlso nextToken.IsArrayStartToken Then
					returnValue = typeValue & "[]"
				Else
					returnValue = typeValue
				End If
			ElseIf newStatementTokenCollection.ContentsCount = 2 AndAlso newStatementTokenCollection.Token(0).IsNewToken AndAlso newStatementTokenCollection.Token(1).IsIdentifierReferenceToken Then
				' special case => new values
				returnValue = newStatementTokenCollection.Token(1).ToTargetLanguage
			Else
				' These checks compare the rendered C# text of the last token. They only match
				' when that single token renders exactly as, for example, ".ToString()".
				Dim finalString = ""
				If newStatementTokenCollection IsNot Nothing AndAlso newStatementTokenCollection.LastLogicalToken IsNot Nothing Then
					finalString = newStatementTokenCollection.LastLogicalToken.ToTargetLanguage
				End If
				If finalString = ".ToCharArray()" Then
					returnValue = "System.Char[]"
				ElseIf finalString = ".ToString()" OrElse finalString = ".ToString().Trim" OrElse finalString = ".ToString().ToLower" OrElse finalString = ".ToString().ToUpper" Then
					returnValue = "string"
				ElseIf newStatementTokenCollection IsNot Nothing AndAlso newStatementTokenCollection.FirstLogicalToken IsNot Nothing AndAlso newStatementTokenCollection.FirstLogicalToken.IsGetTypeToken Then
					returnValue = "System.Type"
				Else
					' This is the general case: Type chooses a definition, and the following
					' branches turn it into text.
					Dim identifierDefinition = newStatementTokenCollection.Type(isGuess)
					If identifierDefinition Is Nothing Then
						Return "object"
					End If
					' A definition with no declared type can only name itself if it is a type name
					' token. Anything else is reported as "object".
					If identifierDefinition.Type Is Nothing Then
						If identifierDefinition.IsTypeNameToken = False Then
							Return "object"
						End If
						returnValue = CType(identifierDefinition, TypeNameToken).ToTargetLanguage
					ElseIf identifierDefinition.IsTypeNameToken Then
						returnValue = CType(identifierDefinition, TypeNameToken).ToTargetLanguage
						Dim postVariableName = CType(identifierDefinition, TypeNameToken).VariableDefinition()
						' When the type name belongs to a variable declared with an array suffix,
						' the array text from its third character on is appended to the type name.
						' Array text of two characters or fewer adds nothing.
						If postVariableName IsNot Nothing AndAlso postVariableName.ArrayDefinition IsNot Nothing Then
							Dim arrayText = postVariableName.ArrayDefinition.ToTargetLanguage
							If arrayText.Length > 2 Then
								returnValue += Mid(arrayText, 3)
							End If
						End If
					Else
						returnValue = CType(identifierDefinition.Type, IVBConverterObject).ToTargetLanguage
					End If
				End If
			End If

			' Only these four full names are mapped to C# keywords. Other names, such as
			' "System.Int32", pass through unchanged.
			If returnValue = "System.String" Then
				returnValue = "string"
			End If

			If returnValue = "System.Char" Then
				returnValue = "char"
			End If
			If returnValue = "System.Object" Then
				returnValue = "object"
			End If
			If returnValue = "System.Double" Then
				returnValue = "double"
			End If
			' Nested types appear in .NET full names as "Outer+Inner", and C# needs "Outer.Inner".
			returnValue = returnValue.Replace("+", ".")
			Return returnValue
		Catch ex As Exception
			HandleException(ex)
			Return returnValue
		End Try
	End Function
	''' <summary>
	''' Returns the inferred definition of the expression by trying the rules in order and returning
	''' at the first match. Falling out of the Try block, or leaving it early with Exit Try, reaches
	''' the final fallback: Object with isGuess = True. An exception also gives Object, but it does
	''' not set isGuess.
	''' </summary>
	Public Function Type(Optional ByRef isGuess As Boolean = False) As IIdentifierDefinition
		Try
			If Me.ContentsCount = 0 Then
				Exit Try
			End If

			Dim leadingToken As Token = Me.Token(0)
			Dim followingToken As Token = leadingToken.NextLogicalToken
			Dim referenceToken As IdentifierReferenceToken = Nothing
			Dim typeID As IIdentifierDefinition = Nothing
			Dim verboseType As IIdentifierDefinition = Nothing

			' typeID is the resolved definition of a leading identifier. Many later rules rely on
			' it, and it may still be Nothing until the resolution step further down.
			If leadingToken.IsIdentifierReferenceToken Then
				referenceToken = CType(leadingToken, IdentifierReferenceToken)
				typeID = referenceToken.Definition
			End If

			' A lone `Nothing` on the right of "=" takes the type of what it is assigned to. That
			' is the left side of an assignment, or the first variable of a declaration line, so
			' `Dim s As String = Nothing` is typed String.
			If Me.ContentsCount = 1 AndAlso leadingToken.IsNothingToken Then
				Dim previousToken As Token = leadingToken.PrevLogicalToken
				If previousToken IsNot Nothing AndAlso previousToken.IsEqualsToken AndAlso previousToken.ToTargetLanguage = "=" Then
					If Me.LogicalLine.IsAssignmentLine Then
						Dim leftSide As AssignmentLeftSideTokenCollection = CType(Me.LogicalLine, AssignmentLine).LeftSideTokens
						Return leftSide.Type()
					End If
					If Me.LogicalLine.IsVariableConstantDeclarationLine Then
						Dim declarationLine = CType(Me.LogicalLine, VariableConstantDeclarationLine)
						If declarationLine IsNot Nothing AndAlso declarationLine.Definitions IsNot Nothing AndAlso declarationLine.Definitions.ContentsCount > 0 Then
							Return declarationLine.Definitions(0).Type
						End If
					End If
				End If
			End If

			' From VS2005 on, a generic variable provides verboseType from its type arguments.
			' `(Of T)` has four tokens and gives T at index 2. `(Of K, V)` has six tokens, with Of
			' at 1 and a comma at 3, and gives the second argument V at index 4. verboseType is
			' later used as the element type when the variable is indexed with one argument.
			If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso typeID IsNot Nothing AndAlso typeID.IsVariableNameToken Then
				Dim genericValues As GenericTypeTokenCollection = CType(CType(typeID, VariableNameToken).Definition, VariableDefinition).GenericTypeValues
				Dim genericTypeToken As Token = Nothing
				If genericValues IsNot Nothing Then
					If genericValues.ContentsCount = 4 Then
						genericTypeToken = genericValues(2)
					ElseIf genericValues.ContentsCount = 6 AndAlso genericValues(1).IsOfToken AndAlso genericValues(3).IsCommaToken Then
						genericTypeToken = genericValues(4)
					End If
					If genericTypeToken IsNot Nothing Then
						If genericTypeToken.IsTypeNameToken Then
							verboseType = CType(genericTypeToken, TypeNameToken).Definition
						ElseIf genericTypeToken.IsVBVariableTypeToken Then
							verboseType = CType(genericTypeToken, VBVariableTypeToken).Type()
						End If
					End If
				End If
			End If

			If Me.ContentsCount = 1 AndAlso leadingToken.IsBooleanValueToken Then
				Return ExternalType.InstanceFor(GetType(Boolean))
			End If
			' VB "/" is floating-point division, so `int / int` is typed Double. For example, `7 /
			' 2` is 3.5, not 3.
			If Me.ContentsCount = 3 AndAlso Me.Contents(1).IsDivisionToken Then
				If Me.Contents(0).TypeToTargetType = "int" AndAlso Me.Contents(2).TypeToTargetType = "int" Then
					Return ExternalType.InstanceFor(GetType(Double))
				End If
			End If
			If typeID IsNot Nothing AndAlso typeID.IsTokenDefinition AndAlso CType(typeID, Token).IsConstantNameToken Then
				Dim constantDef = CType(CType(typeID, ConstantNameToken).Definition, ConstantDefinition)
				If constantDef IsNot Nothing AndAlso constantDef.Type IsNot Nothing Then
					Return constantDef.Type
				End If
			End If
			' A `New X` whose reference resolves to a Sub, which is a constructor, is typed as the
			' class containing that Sub. This applies when the expression is just those two tokens
			' or when the constructor's argument list ends the expression.
			If leadingToken.IsNewToken Then
				Dim newTypeToken As Token = followingToken
				If newTypeToken IsNot Nothing AndAlso newTypeToken.IsIdentifierReferenceToken Then
					Dim newTypeReference = CType(newTypeToken, IdentifierReferenceToken)
					If Me.ContentsCount = 2 Then
						newTypeReference.ResolveIdentifier(True)
						If newTypeReference.Definition IsNot Nothing AndAlso newTypeReference.Definition.IsSubNameToken Then
							Return CType(newTypeReference.Definition, SubNameToken).LogicalLine.ContainingClassLine(Nothing).Name
						End If
					End If
					If newTypeReference.NextLogicalToken IsNot Nothing AndAlso newTypeReference.NextLogicalToken.IsLeftParenToken Then
						Dim constructorEnd As RightParenToken = CType(newTypeReference.NextLogicalToken, LeftParenToken).MatchingRightParenToken
						If constructorEnd IsNot Nothing AndAlso constructorEnd Is Me.LastLogicalToken Then
							newTypeReference.ResolveIdentifier(True)
							If newTypeReference.Definition IsNot Nothing AndAlso newTypeReference.Definition.IsSubNameToken Then
								Return CType(newTypeReference.Definition, SubNameToken).LogicalLine.ContainingClassLine(Nothing).Name
							End If
						End If
					End If
				End If
			End If
			' Indexing a variable whose type has a default property, as in `v(i)` alone or
			' followed by "=", yields that default property's type. This only applies when the
			' reference has exactly one term.
			If leadingToken.IsIdentifierReferenceToken AndAlso followingToken IsNot Nothing AndAlso followingToken.IsLeftParenToken AndAlso referenceToken.Terms.ContentsCount = 1 AndAlso typeID IsNot Nothing AndAlso typeID.IsVariableNameToken AndAlso referenceToken.DefaultPropertyType() IsNot Nothing Then
				Dim indexEnd As RightParenToken = CType(followingToken, LeftParenToken).MatchingRightParenToken
				If indexEnd IsNot Nothing Then
					If indexEnd.NextLogicalToken Is Nothing OrElse (indexEnd.NextLogicalToken IsNot Nothing AndAlso indexEnd.NextLogicalToken.IsEqualsToken) Then
						Return referenceToken.DefaultPropertyType()
					End If
				End If
			End If
			' Indexing a DataRow by column gives an untyped value, so the result is Object rather
			' than DataRow.
			If leadingToken.IsIdentifierReferenceToken AndAlso typeID IsNot Nothing AndAlso followingToken IsNot Nothing AndAlso followingToken.IsLeftParenToken AndAlso typeID.Terms.ContentsCount = 1 AndAlso typeID.Type IsNot Nothing AndAlso CType(typeID.Type, IVBConverterObject).ToTargetLanguage = "DataRow" Then
				Dim rowIndexEnd As RightParenToken = CType(followingToken, LeftParenToken).MatchingRightParenToken
				If rowIndexEnd IsNot Nothing Then
					If rowIndexEnd.NextLogicalToken Is Nothing OrElse (rowIndexEnd.NextLogicalToken IsNot Nothing AndAlso rowIndexEnd.NextLogicalToken.IsEqualsToken) Then
						Return ExternalType.InstanceFor(GetType(Object))
					End If
				End If
			End If
			' A logical Not yields Boolean. The bitwise form works on integers and yields Integer.
			If leadingToken.IsNotToken Then
				If CType(leadingToken, NotToken).IsBitwiseOperator = False Then
					Return ExternalType.InstanceFor(GetType(Boolean))
				End If
				Return ExternalType.InstanceFor(GetType(Integer))
			End If
			' For a type-conversion call that spans the whole expression, the result is the
			' conversion's target. If one member reference follows the call and ends the
			' expression, the member's declared type is used instead. A cast failure here falls
			' into the Catch and gives Object.
			If leadingToken.IsTypeConversionToken Then
				Dim conversionType As IIdentifierDefinition = CType(leadingToken, TypeConversionToken).Type()
				Dim conversionEnd As RightParenToken = CType(followingToken, LeftParenToken).MatchingRightParenToken
				If conversionEnd IsNot Nothing Then
					If conversionEnd Is Me.LastLogicalToken Then
						Return conversionType
					End If
					If conversionEnd.NextLogicalToken IsNot Nothing AndAlso conversionEnd.NextLogicalToken.IsIdentifierReferenceToken AndAlso conversionEnd.NextLogicalToken Is Me.LastLogicalToken Then
						Dim memberReference = CType(conversionEnd.NextLogicalToken, IdentifierReferenceToken)
						If memberReference.Definition IsNot Nothing AndAlso memberReference.Definition.Type IsNot Nothing Then
							Return memberReference.Definition.Type
						End If
					End If
				End If
			End If
			If leadingToken.IsFromToken Then
				Return ExternalType.InstanceFor(GetType(IEnumerable))
			End If

			' This only scans inner positions, from 1 to Count-2. An operand can never be an
			' operator, so a relational operator, an equality "=" (not an assignment) or `Is`
			' there makes the whole expression Boolean.
			For tokenIndex As Integer = 1 To Me.ContentsCount - 2
				If Me.Token(tokenIndex).IsRelationalOperatorToken OrElse (Me.Token(tokenIndex).IsEqualsToken AndAlso CType(Me.Token(tokenIndex), EqualsToken).EqualsType = EqualsTypeEnum.Equality) OrElse Me.Token(tokenIndex).IsIsToken Then
					Return ExternalType.InstanceFor(GetType(Boolean))
				End If
			Next

			' These counters classify top-level tokens to recognise string building. A
			' parenthesised group is skipped by advancing the loop index to its matching ")", so
			' its contents are not counted.
			Dim concatenationCount = 0
			Dim stringCount = 0
			Dim identifierCount = 0
			Dim additionCount = 0
			Dim otherCount = 0
			For tokenIndex As Integer = 0 To Me.ContentsCount - 1
				Dim thisToken As Token = Me.Token(tokenIndex)
				If thisToken.IsConcatenationToken Then
					concatenationCount += 1
				ElseIf thisToken.IsAdditionToken Then
					additionCount += 1
				ElseIf thisToken.ReferencesStringToken Then
					stringCount += 1
				ElseIf thisToken.IsIdentifierReferenceToken Then
					identifierCount += 1
				ElseIf thisToken.IsLeftParenToken Then
					Dim matchingParen As RightParenToken = CType(thisToken, LeftParenToken).MatchingRightParenToken
					If matchingParen IsNot Nothing Then
						tokenIndex += matchingParen.LogicalLineIndex - thisToken.LogicalLineIndex
					End If
				ElseIf thisToken.IsCStrToken Then
					stringCount += 1
				Else
					otherCount += 1
				End If
			Next
			' AndAlso binds tighter than OrElse, so any "&" makes the expression String. "+" makes
			' it String only with a string operand and no unclassified tokens. For example, `name
			' + "!"` counts 1 identifier, 1 addition and 1 string with otherCount 0, giving
			' String. `1 + "x"` counts the integer literal as other, so it falls through.
			If concatenationCount > 0 OrElse additionCount > 0 AndAlso stringCount > 0 AndAlso otherCount = 0 Then
				Return ExternalType.InstanceFor(GetType(String))
			End If

			' This numeric pass widens numericType through BiggestNumericType, one operand at a
			' time. A Nothing result means the operand types could not be combined and stops the
			' scan. An unrecognised token also clears the type and stops. The type is returned
			' only if some arithmetic operator was seen, so a lone number does not end here.
			If Me.ContentsCount > 2 Then
				Dim numericType As IIdentifierDefinition = Nothing
				Dim hasArithmeticOperator As Boolean = False
				For tokenIndex As Integer = 0 To Me.ContentsCount - 1
					Dim thisToken As Token = Me.Token(tokenIndex)
					Dim previousToken As Token = Nothing
					If tokenIndex > 0 Then
						previousToken = Me.Token(tokenIndex - 1)
					End If
					Dim nextToken As Token = Nothing
					If tokenIndex < Me.ContentsCount - 1 Then
						nextToken = Me.Token(tokenIndex + 1)
					End If
					If thisToken.IsAdditionToken OrElse thisToken.IsSubtractionToken OrElse thisToken.IsMultiplicationToken Then
						hasArithmeticOperator = True
					ElseIf thisToken.IsDivisionToken AndAlso nextToken IsNot Nothing AndAlso previousToken IsNot Nothing Then
						' The dividend and divisor are the single tokens on either side of "/".
						' They are sliced out with indices relative to the first logical token and
						' typed recursively, and DivisionResultType combines their types.
						Dim divisorCollection As New StatementTokenCollection(Me, nextToken.LogicalLineIndex - Me.FirstLogicalToken.LogicalLineIndex, nextToken.LogicalLineIndex - Me.FirstLogicalToken.LogicalLineIndex)
						Dim dividendCollection As New StatementTokenCollection(Me, previousToken.LogicalLineIndex - Me.FirstLogicalToken.LogicalLineIndex, previousToken.LogicalLineIndex - Me.FirstLogicalToken.LogicalLineIndex)
						Dim resultType As String = DivisionResultType(dividendCollection.TypeToTargetType, divisorCollection.TypeToTargetType)
						numericType = BiggestNumericType(numericType, resultType)
						hasArithmeticOperator = True
					ElseIf thisToken.IsExponentiationToken Then
						' "^" always forces double. This overwrites any narrower type found so far
						' instead of widening it.
						numericType = InstanceForNumericType("double")
						hasArithmeticOperator = True
					ElseIf thisToken.IsParenthesisToken = False Then
						If thisToken.IsIntegerToken Then
							numericType = BiggestNumericType(numericType, "int")
							If numericType Is Nothing Then
								Exit For
							End If
						ElseIf thisToken.ReferencesNumericToken Then
							Dim numericCollection As New StatementTokenCollection(Me, thisToken.LogicalLineIndex - Me.FirstLogicalToken.LogicalLineIndex, thisToken.LogicalLineIndex - Me.FirstLogicalToken.LogicalLineIndex)
							Dim numericTypeName As String = numericCollection.TypeToTargetType
							numericType = BiggestNumericType(numericType, numericTypeName)
							If numericType Is Nothing Then
								Exit For
							End If
						ElseIf thisToken.IsIdentifierReferenceToken AndAlso thisToken.NextLogicalToken IsNot Nothing AndAlso thisToken.NextLogicalToken.IsLeftParenToken Then
							Dim referencedDefinition As IIdentifierDefinition = CType(thisToken, IdentifierReferenceToken).Definition
							If referencedDefinition IsNot Nothing AndAlso referencedDefinition.Type IsNot Nothing AndAlso referencedDefinition.Type.Type IsNot Nothing Then
								Dim argumentsEnd As RightParenToken = CType(thisToken.NextLogicalToken, LeftParenToken).MatchingRightParenToken
								If argumentsEnd IsNot Nothing Then
									Dim referencedTypeName As String = CType(referencedDefinition.Type, IVBConverterObject).ToTargetLanguage
									' The leading non-array variable indexed with one argument takes
									' the element type from its generic arguments.
									If thisToken Is leadingToken AndAlso Me.Token(1).IsLeftParenToken AndAlso verboseType IsNot Nothing AndAlso leadingToken.CallingArguments.ContentsCount = 1 AndAlso typeID.IsVariableNameToken AndAlso CType(typeID, VariableNameToken).IsArray = False Then
										referencedTypeName = verboseType.FullName
									End If
									numericType = BiggestNumericType(numericType, referencedTypeName)
									If numericType Is Nothing Then
										Exit For
									End If
									tokenIndex += argumentsEnd.LogicalLineIndex - thisToken.LogicalLineIndex
								End If
							End If
						ElseIf thisToken.IsTypeConversionToken Then
							Dim conversionTarget As IIdentifierDefinition = CType(thisToken, TypeConversionToken).Type()
							If conversionTarget IsNot Nothing AndAlso conversionTarget.Type IsNot Nothing AndAlso conversionTarget.Type.Type IsNot Nothing Then
								' Like calls, a conversion contributes its target type's full
								' name, and the scan then skips past its closing parenthesis.
								Dim conversionClose As RightParenToken = CType(thisToken.NextLogicalToken, LeftParenToken).MatchingRightParenToken
								If conversionClose IsNot Nothing Then
									Dim conversionTypeName As String = conversionTarget.Type.Type.FullName
									numericType = BiggestNumericType(numericType, conversionTypeName)
									If numericType Is Nothing Then
										Exit For
									End If
									tokenIndex += conversionClose.LogicalLineIndex - thisToken.LogicalLineIndex
								End If
							End If
						ElseIf thisToken.IsBuiltInConversionFunctionToken Then
							Dim functionClose As RightParenToken = CType(thisToken.NextLogicalToken, LeftParenToken).MatchingRightParenToken
							If functionClose IsNot Nothing Then
								Dim targetTypeName As String = CType(thisToken, BuiltInConversionFunctionToken).TargetType
								numericType = BiggestNumericType(numericType, targetTypeName)
								If numericType Is Nothing Then
									Exit For
								End If
								tokenIndex += functionClose.LogicalLineIndex - thisToken.LogicalLineIndex
							End If
						ElseIf thisToken.ReferencesStringToken Then
							' A string next to "*", "/" or "-", or added to a numeric neighbour,
							' is converted to Double by VB arithmetic, so the result becomes
							' double. A string in other positions leaves numericType unchanged.
							If previousToken IsNot Nothing AndAlso (previousToken.IsMultiplicationToken OrElse previousToken.IsDivisionToken OrElse previousToken.IsSubtractionToken) OrElse nextToken IsNot Nothing AndAlso (nextToken.IsMultiplicationToken OrElse nextToken.IsDivisionToken OrElse nextToken.IsSubtractionToken) Then
								numericType = InstanceForNumericType("double")
							ElseIf previousToken IsNot Nothing AndAlso previousToken.IsAdditionToken AndAlso previousToken.PrevLogicalToken IsNot Nothing AndAlso previousToken.PrevLogicalToken.ReferencesNumericToken Then
								numericType = InstanceForNumericType("double")
							ElseIf nextToken IsNot Nothing AndAlso nextToken.IsAdditionToken AndAlso nextToken.NextLogicalToken IsNot Nothing AndAlso nextToken.NextLogicalToken.ReferencesNumericToken Then
								numericType = InstanceForNumericType("double")
							End If
						ElseIf thisToken.IsShiftToken Then
							hasArithmeticOperator = True
						ElseIf thisToken.IsXorToken Then
							hasArithmeticOperator = True
						Else
							numericType = Nothing
							Exit For
						End If
					End If
				Next
				If numericType IsNot Nothing Then
					If hasArithmeticOperator Then
						Return numericType
					End If
				End If
			End If

			' The expression is treated as an integer bitwise expression only if every token is a
			' bitwise keyword, a number, a parenthesis or an enum reference. For example, `Flags.A
			' Or Flags.B` gives Integer. Any other token clears the flag and ends the scan.
			Dim hasBitwiseOperator = False
			For tokenIndex As Integer = 0 To Me.ContentsCount - 1
				Dim thisToken As Token = Me.Token(tokenIndex)
				If thisToken IsNot Nothing Then
					If thisToken.IsKeywordToken AndAlso CType(thisToken, KeywordToken).IsBitwiseOperator Then
						hasBitwiseOperator = True
					ElseIf thisToken.IsNumericToken = False AndAlso thisToken.IsParenthesisToken = False AndAlso thisToken.ReferencesEnumToken = False Then
						hasBitwiseOperator = False
						Exit For
					End If
				End If
			Next
			If hasBitwiseOperator Then
				Return ExternalType.InstanceFor(GetType(Integer))
			End If

			Dim lastTokenOfStatement As Token = Me.LastToken
			' `Like ".*"` matches a last token whose text starts with ".", that is, a member
			' access such as `.Count`. The member's declared type is then the result.
			If lastTokenOfStatement IsNot Nothing AndAlso lastTokenOfStatement.Value Like ".*" AndAlso lastTokenOfStatement.IsIdentifierReferenceToken Then
				Dim memberDefinition As IIdentifierDefinition = CType(lastTokenOfStatement, IdentifierReferenceToken).Definition
				If memberDefinition IsNot Nothing Then
					Dim definitionType As IIdentifierDefinition = memberDefinition.Type
					If definitionType IsNot Nothing Then
						Return definitionType
					End If
				End If
			End If
			' A leading call whose ")" does not close the whole expression, as in `f(x) + 1`,
			' cannot be typed from f, so this goes straight to the Object guess.
			If Me.ContentsCount > 1 AndAlso leadingToken.IsIdentifierReferenceToken AndAlso followingToken.IsLeftParenToken Then
				Dim callEnd As RightParenToken = CType(followingToken, LeftParenToken).MatchingRightParenToken
				If callEnd Is Nothing OrElse callEnd IsNot Me.Token(Me.ContentsCount - 1) Then
					Exit Try
				End If
			End If
			If leadingToken.IsIdentifierReferenceToken Then
				' The identifier is resolved only when it has no definition and is not already
				' resolving. This prevents re-entering a resolution that is already in progress.
				If referenceToken.IsResolving = False AndAlso typeID Is Nothing Then
					referenceToken.ResolveIdentifier(True)
				End If
				typeID = referenceToken.Definition
				If typeID IsNot Nothing Then
					If Me.ContentsCount > 1 Then
						' For `x(...)` spanning the whole expression, the order of preference is
						' the generic element type, then the default property type for one
						' argument, then the declared type. Other multi-token shapes still return
						' the declared type, but flag it as a guess.
						If typeID.Type IsNot Nothing AndAlso Me.Token(1).IsLeftParenToken AndAlso CType(Me.Token(1), LeftParenToken).MatchingRightParenToken.LogicalLineIndex = Me.LastToken.LogicalLineIndex Then
							If verboseType IsNot Nothing AndAlso leadingToken.CallingArguments.ContentsCount = 1 AndAlso typeID.IsVariableNameToken AndAlso CType(typeID, VariableNameToken).IsArray = False Then
								Return verboseType
							End If
							If typeID.Type.DefaultPropertyType IsNot Nothing AndAlso leadingToken.CallingArguments.ContentsCount = 1 Then
								' AndAlso binds tighter than OrElse: either a non-array variable,
								' or a non-array external object that is not a String. This keeps
								' indexing a String from being treated as its default property.
								If typeID.IsVariableNameToken AndAlso CType(typeID, VariableNameToken).IsArray = False OrElse typeID.IsExternalObject AndAlso typeID.IsArray = False AndAlso typeID.Type.FullName <> "System.String" Then
									Return typeID.Type.DefaultPropertyType
								End If
							End If
							Return typeID.Type
						End If
						isGuess = True
						Return typeID.Type
					End If
					' An external property found through reflection (MemberTypes.Property) is
					' typed by its property type rather than by the member info itself.
					If typeID.IsExternalObject AndAlso CType(typeID, ExternalObject).IsExternalMemberInfo AndAlso CType(typeID, ExternalMemberInfo).MemberInfo.MemberType = MemberTypes.Property Then
						Return typeID.Type
					End If
					If typeID.IsTokenDefinition Then
						' Property and function names are typed by the return type declared on
						' their routine line.
						If CType(typeID, Token).IsPropertyNameToken OrElse CType(typeID, Token).IsFunctionNameToken Then
							Return CType(CType(typeID, Token).LogicalLine, RoutineLineAbstract).Type
						End If
					End If
					' Any other definition, for example a type name, is itself the result.
					Return typeID
				End If
			End If
			' A literal followed by a member call that ends the expression, such as
			' `"abc".Trim()`, is typed by the member's declared type. The member is resolved first
			' if needed.
			If leadingToken.IsLiteralToken AndAlso followingToken IsNot Nothing AndAlso followingToken.IsIdentifierReferenceToken Then
				Dim literalMember = CType(followingToken, IdentifierReferenceToken)
				If literalMember.NextLogicalToken IsNot Nothing AndAlso literalMember.NextLogicalToken.IsLeftParenToken Then
					Dim memberCallEnd As RightParenToken = CType(literalMember.NextLogicalToken, LeftParenToken).MatchingRightParenToken
					If memberCallEnd IsNot Nothing AndAlso memberCallEnd Is Me.LastLogicalToken Then
						If literalMember.Definition Is Nothing Then
							literalMember.ResolveIdentifier(True)
						End If
						If literalMember.Definition IsNot Nothing AndAlso literalMember.Definition.Type IsNot Nothing Then
							Return literalMember.Definition.Type
						End If
					End If
				End If
			End If
			If Me.LastToken.IsIdentifierReferenceToken Then
				Dim lastName As String = CType(Me.LastToken, IdentifierToken).Value
				If lastName.ToUpper = ".TOSTRING" OrElse lastName.ToUpper = "TOSTRING" Then
					Return ExternalType.InstanceFor(GetType(String))
				End If
			End If
			' Each kind of single literal maps directly to its .NET type. A floating-point literal
			' is Double or Single depending on its own flag.
			If leadingToken.IsLiteralToken AndAlso Me.ContentsCount = 1 Then
				If leadingToken.IsDecimalToken Then
					Return ExternalType.InstanceFor(GetType(Decimal))
				End If
				If leadingToken.IsIntegerTypeToken Then
					Return ExternalType.InstanceFor(GetType(Integer))
				End If
				If leadingToken.IsFloatingPointToken Then
					If CType(leadingToken, FloatingPointToken).IsDouble Then
						Return ExternalType.InstanceFor(GetType(Double))
					End If
					Return ExternalType.InstanceFor(GetType(Single))
				End If
				If leadingToken.IsStringToken Then
					Return ExternalType.InstanceFor(GetType(String))
				End If
				If leadingToken.IsDateToken Then
					Return ExternalType.InstanceFor(GetType(Date))
				End If
				If leadingToken.IsCharacterToken Then
					Return ExternalType.InstanceFor(GetType(Char))
				End If
			End If

			' The conversion functions below give their fixed result type only when their argument
			' list closes the whole expression, so `CInt(x) + y` is not typed here.
			Dim wrappedInParens = False
			If followingToken IsNot Nothing AndAlso followingToken.IsLeftParenToken Then
				Dim argumentsClose As RightParenToken = CType(followingToken, LeftParenToken).MatchingRightParenToken
				If argumentsClose IsNot Nothing AndAlso Me.LastLogicalToken Is argumentsClose Then
					wrappedInParens = True
				End If
			End If
			If wrappedInParens Then
				If leadingToken.IsCIntToken Then
					Return ExternalType.InstanceFor(GetType(Integer))
				End If
				If leadingToken.IsCDblToken Then
					Return ExternalType.InstanceFor(GetType(Double))
				End If
				If leadingToken.IsCDecToken Then
					Return ExternalType.InstanceFor(GetType(Decimal))
				End If
				If leadingToken.IsCSngToken Then
					Return ExternalType.InstanceFor(GetType(Single))
				End If
				If leadingToken.IsCBoolToken OrElse leadingToken.IsBooleanValueToken Then
					Return ExternalType.InstanceFor(GetType(Boolean))
				End If
				If leadingToken.IsCStrToken Then
					Return ExternalType.InstanceFor(GetType(String))
				End If
				If leadingToken.IsCDateToken Then
					Return ExternalType.InstanceFor(GetType(Date))
				End If
				If leadingToken.IsCByteToken Then
					Return ExternalType.InstanceFor(GetType(Byte))
				End If
				If leadingToken.IsCCharToken Then
					Return ExternalType.InstanceFor(GetType(Char))
				End If
				If leadingToken.IsCLngToken Then
					Return ExternalType.InstanceFor(GetType(Long))
				End If
				If leadingToken.IsCObjToken Then
					Return ExternalType.InstanceFor(GetType(Object))
				End If
				If leadingToken.IsCShortToken Then
					Return ExternalType.InstanceFor(GetType(Short))
				End If
			End If
			' `New Single`, `New Decimal` and `New Boolean` are keyword types with no identifier
			' reference, so the earlier `New` rules cannot resolve them.
			If leadingToken.IsNewToken Then
				Dim newTypeKeyword As Token = followingToken
				If newTypeKeyword IsNot Nothing Then
					If newTypeKeyword.IsSingleToken Then
						Return ExternalType.InstanceFor(GetType(Single))
					End If
					If newTypeKeyword.IsDecimalToken Then
						Return ExternalType.InstanceFor(GetType(Decimal))
					End If
					If newTypeKeyword.IsBooleanVariableTypeToken Then
						Return ExternalType.InstanceFor(GetType(Boolean))
					End If
				End If
			End If
			If Me.ContentsCount = 1 AndAlso leadingToken.IsVbCrLfToken Then
				Return ExternalType.InstanceFor(GetType(String))
			End If
			' For `a op b` with two identifiers, the left operand's type stands in for the result.
			If Me.ContentsCount = 3 AndAlso Me.Token(1).IsMathematicalOperatorToken AndAlso Me.Token(0).IsIdentifierReferenceToken AndAlso Me.Token(2).IsIdentifierReferenceToken Then
				Return CType(Me.Token(0), IdentifierReferenceToken).Type
			End If
			If Me.ContentsCount = 3 AndAlso Me.Token(1).IsConcatenationToken Then
				Return ExternalType.InstanceFor(GetType(String))
			End If
		Catch ex As Exception
			' Any failure in the cascade is reported and gives Object, without setting isGuess.
			HandleException(ex)
			Return ExternalType.InstanceFor(GetType(Object))
		End Try

		isGuess = True
		Return ExternalType.InstanceFor(GetType(Object))
	End Function
	''' <summary>
	''' True only for a single integer-typed literal token.
	''' </summary>
	Public Function IsIntegerLiteral() As Boolean
		If Me.ContentsCount <> 1 Then
			Return False
		End If
		Return Me.Token(0).IsIntegerTypeToken
	End Function
	''' <summary>
	''' Assumes token 0 is an IntegerTypeToken, which is what IsIntegerLiteral checks. Any other
	''' token makes the cast throw.
	''' </summary>
	Public Function IntegerValue() As Integer
		Dim integerToken = CType(Me.Token(0), IntegerTypeToken)
		Return integerToken.Value
	End Function
	''' <summary>
	''' Compares two types by normalised, upper-cased names, so "System.Int32" and "int32" match. An
	''' empty name on either side counts as compatible, and Object accepts anything. Floating-point
	''' sources are accepted for Int32, Int16, int, float and single targets. Int32 is accepted for
	''' Int16 and int. Failing those, matching last name segments are accepted, for example
	''' "COLLECTIONS.ARRAYLIST" against "ARRAYLIST". Reflection checks for a base class or an
	''' implemented interface come last.
	''' </summary>
	Private Function TypesCompatible(fromType As IIdentifierDefinition, toType As IIdentifierDefinition) As Boolean
		Try

			Dim toTypeString = FormatTypeName(toType).ToUpper
			Dim fromTypeString = FormatTypeName(fromType).ToUpper
			If toTypeString = fromTypeString OrElse toTypeString = "" OrElse fromTypeString = "" Then
				Return True
			End If
			If toTypeString = "OBJECT" Then
				Return True
			End If
			If fromTypeString = "DOUBLE" OrElse fromTypeString = "FLOAT" OrElse fromTypeString = "SINGLE" Then
				If toTypeString = "INT32" OrElse toTypeString = "INT16" OrElse toTypeString = "INT" OrElse toTypeString = "FLOAT" OrElse toTypeString = "SINGLE" Then
					Return True
				End If
			End If
			If fromTypeString = "INT32" Then
				If toTypeString = "INT16" OrElse toTypeString = "INT" Then
					Return True
				End If
			End If

			Dim toTypeStringParts() = Split(toTypeString, ".")
			Dim fromTypeStringParts() = Split(fromTypeString, ".")
			If toTypeStringParts(toTypeStringParts.Length - 1) = fromTypeStringParts(fromTypeStringParts.Length - 1) Then
				Return True
			End If

			If IsSuperclass(fromType, toType) Then
				Return True
			End If
			If ImplementsInterface(fromType, toType) Then
				Return True
			End If
			Return False
		Catch ex As Exception
			HandleException(ex)
			Return False
		End Try
	End Function
	''' <summary>
	''' Both definitions must resolve to external reflection types, and the second must be an
	''' interface. The first type's GetInterfaces list, which includes inherited interfaces, is then
	''' searched by full name.
	''' </summary>
	Private Function ImplementsInterface(implementingType As IIdentifierDefinition, interfaceType As IIdentifierDefinition) As Boolean
		Dim externalTypTypeype = ReturnType(implementingType)
		Dim externalInterfaceType = ReturnType(interfaceType)
		If externalTypTypeype.IsExternalObject AndAlso externalInterfaceType.IsExternalObject Then
			Dim externalTyp = CType(externalTypTypeype, ExternalType)
			Dim externalType2 = CType(externalInterfaceType, ExternalType)

			If externalType2.m_Type.IsInterface = False Then
				Return False
			End If
			Dim theseInterfaces() As System.Type = externalTyp.m_Type.GetInterfaces
			For Each theInterface As System.Type In theseInterfaces
				If theInterface.FullName = externalType2.FullName() Then
					Return True
				End If
			Next
		End If
		Return False
	End Function
	''' <summary>
	''' Mid(..., 8) drops the seven-character "System." prefix. Brackets and the "&amp;" that .NET
	''' puts on ByRef type names are also removed, so "System.Int32[]" becomes "Int32".
	''' </summary>
	Private Function FormatTypeName(iid As IIdentifierDefinition) As String
		Dim returnValue = TypeFullName(iid)
		If returnValue Like "System.*" Then
			returnValue = Mid(returnValue, 8)
		End If
		returnValue = returnValue.Trim.Replace("[", "").Replace("]", "")
		returnValue = returnValue.Replace("&", "")
		Return returnValue
	End Function
	''' <summary>
	''' Walks the child's Superclass chain upward until it ends, comparing each full name with the
	''' parent's. Non-external types are never reported as subclasses.
	''' </summary>
	Private Function IsSuperclass(child As IIdentifierDefinition, parent As IIdentifierDefinition) As Boolean
		Dim externalChild = ReturnType(child)
		Dim externalParent = ReturnType(parent)
		If externalChild.IsExternalObject AndAlso externalParent.IsExternalObject Then
			Dim externalChiled1 = CType(externalChild, ExternalType)
			Dim externalChiled2 = CType(externalParent, ExternalType)
			Dim super = externalChiled1.Superclass
			Do Until super Is Nothing
				If super.FullName() = externalChiled2.FullName() Then
					Return True
				End If
				super = super.Superclass
			Loop
			Return False
		End If
		Return False
	End Function

	''' <summary>
	''' Gives "" when no type can be found. TypesCompatible treats "" as compatible with anything.
	''' </summary>
	Private Function TypeFullName(iid As IIdentifierDefinition) As String
		Dim actualType = ReturnType(iid)
		If actualType Is Nothing Then
			Return ""
		End If
		Return actualType.FullName
	End Function
	''' <summary>
	''' Prefers the type of the definition's type, and falls back to the definition's type when that
	''' access throws, for example because the first Type is Nothing. If both throw, the result is
	''' Nothing.
	''' </summary>
	Private Function ReturnType(iid As IIdentifierDefinition) As IIdentifierDefinition
		Try
			Return iid.Type.Type
		Catch
			Try
				Return iid.Type
			Catch
				Return Nothing
			End Try
		End Try
	End Function
	''' <summary>
	''' True only for a single identifier whose resolved definition is a token declaring an enum
	''' member.
	''' </summary>
	Public Function ReferencesEnumMemberNameToken() As Boolean
		If Me.ContentsCount <> 1 Then
			Return False
		End If
		If Me.FirstLogicalToken.IsIdentifierReferenceToken = False Then
			Return False
		End If
		Dim referencedIID = CType(Me.FirstLogicalToken, IdentifierReferenceToken).Definition
		If referencedIID Is Nothing Then
			Return False
		End If
		If referencedIID.IsTokenDefinition = False Then
			Return False
		End If
		Return CType(referencedIID, Token).IsEnumMemberNameToken
	End Function
	''' <summary>
	''' True only for a single integer literal that reports itself as Short.
	''' </summary>
	Public Function IsShortLiteral() As Boolean
		If Me.ContentsCount <> 1 Then
			Return False
		End If
		Dim thisToken = Me.FirstLogicalToken
		If thisToken.IsIntegerToken = False Then
			Return False
		End If
		If CType(thisToken, IntegerToken).IsShort Then
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' An expression with no identifier references is never inferred. Otherwise, every reference in
	''' it must be of inferred type.
	''' </summary>
	Public Function IsInferredType() As Boolean
		Dim allIdentifierReferences As ArrayList = Me.IdentifierReferenceTokens
		If allIdentifierReferences.Count = 0 Then
			Return False
		End If
		For Each thisID In allIdentifierReferences
			If CType(thisID, IdentifierReferenceToken).IsInferredType = False Then
				Return False
			End If
		Next
		Return True
	End Function
End Class
