''' <summary>
''' Recognises a VB assignment statement inside a routine, splits it at its top-level assignment
''' operator and writes the C# statement. Match screens an undefined line. Parse finds the operator,
''' builds the left and right token collections, and flags assignments to the enclosing function or
''' property name. ToTargetLanguage then picks an output form in a fixed order: Mid statement,
''' parameterized property setter call, increment or decrement, Math.Pow, converted compound
''' operator, or plain assignment with type conversion. Parse must run first, because the conversion
''' methods read the collections and the AssignmentToken it sets. Lines gathered in
''' EventHandlerLines are appended after the statement.
''' </summary>
Public NotInheritable Class AssignmentLine
	Inherits NonAggregateLogicalLine

	Public LeftSideTokens As AssignmentLeftSideTokenCollection
	Public RightSideTokens As AssignmentRightSideTokenCollection
	Public AssignmentToken As AssignmentToken
	''' <summary>
	''' Created on first use through EventHandlerLines, so readers of that property never see
	''' Nothing.
	''' </summary>
	Private m_EventHandlerLines As ArrayList
	''' <summary>
	''' Set by Parse and read by InsertVBCodeProblems, which reports a problem for each flag that is
	''' set.
	''' </summary>
	Public IsPropertyNameAssignment As Boolean
	Public IsFunctionNameAssignment As Boolean

	Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsAssignmentLine() As Boolean
		Return True
	End Function

	Public ReadOnly Property EventHandlerLines As ArrayList
		Get
			If m_EventHandlerLines Is Nothing Then m_EventHandlerLines = New ArrayList
			Return m_EventHandlerLines
		End Get
	End Property

	''' <summary>
	''' Needs at least three logical tokens (target, operator, value) and an enclosing routine. Only
	''' the first assignment token decides: if it sits inside an argument, the line is rejected even
	''' when a later token would qualify.
	''' </summary>
	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 3 Then Return False
			If u.ContainingRoutineLine Is Nothing Then Return False

			For Each t As Token In u.Tokens.Contents
				If t.IsAssignmentToken() Then
					If t.IsInArgument() Then Return False
					Return True
				End If
			Next
			Return False
		End Get
	End Property

	''' <summary>
	''' Tracks parenthesis depth while scanning left to right and returns the first assignment token
	''' found at depth zero. An "=" inside an argument list, such as Foo(a = b) = c, is therefore
	''' skipped. Returns -1 if none is found.
	''' </summary>
	Private Function AssignmentTokenIndex() As Integer
		Dim lastToken As Token = LastLogicalToken()
		If lastToken Is Nothing Then Return -1
		Dim parenCount As Integer = 0
		For i As Integer = FirstLogicalToken().LogicalLineIndex To lastToken.LogicalLineIndex
			Dim t As Token = Token(i)
			If t.IsLeftParenToken() Then
				parenCount = parenCount + 1
			ElseIf t.IsRightParenToken() Then
				parenCount = parenCount - 1
			End If
			If parenCount = 0 Then
				If t.GetType().IsSubclassOf(GetType(AssignmentToken)) Then
					Return i
				End If
			End If
		Next
		Return -1 'Should never get here...an assignment line should have an assignment token
	End Function

	Protected Overrides Function Parse() As Boolean
		IsPropertyNameAssignment = False
		IsFunctionNameAssignment = False
		Dim atIndex As Integer = AssignmentTokenIndex()
		If atIndex = -1 Then Return False

		Dim lastToken As Token = Me.LastLogicalToken()

		If lastToken Is Nothing Then Return False

		AssignmentToken = CType(Tokens.Contents(atIndex), AssignmentToken)
		' The left side spans the first logical token up to just before the operator; the right
		' side runs from just after it to the last logical token and keeps a reference to the left
		' side for type conversion.
		LeftSideTokens = New AssignmentLeftSideTokenCollection(Tokens, FirstLogicalToken.LogicalLineIndex, atIndex - 1)
		RightSideTokens = New AssignmentRightSideTokenCollection(Tokens, atIndex + 1, lastToken.LogicalLineIndex, LeftSideTokens)

		Dim rl As RoutineLineAbstract = ContainingRoutineLine()
		If rl IsNot Nothing AndAlso rl.IsFunctionLine Then
			Dim f As FunctionLine = CType(rl, FunctionLine)
			' Only the text before the first dot is compared. Inside Function Foo, a single left
			' token "Foo" or "Foo.Bar" both count as assigning the function name.
			Dim firstToken As String = LeftSideTokens.FirstLogicalToken.Value.ToUpper.Split("."c)(0)
			If f.Name IsNot Nothing AndAlso f.Name.Value.ToUpper = firstToken AndAlso LeftSideTokens.ContentsCount = 1 Then
				f.GenerateReturnVariable = True
				IsFunctionNameAssignment = True
			End If
		End If

		Dim pgl As PropertyGetLine = ContainingPropertyGetLine()
		If pgl IsNot Nothing AndAlso pgl.ContainingPropertyLine IsNot Nothing Then
			' Unlike the function check, this compares the whole token text, and the left side
			' must be exactly one token.
			If pgl.ContainingPropertyLine.Name.Value.ToUpper() = LeftSideTokens.FirstLogicalToken.Value.ToUpper() AndAlso LeftSideTokens.ContentsCount = 1 Then
				pgl.GenerateReturnVariable = True
				IsPropertyNameAssignment = True
			End If
		End If

		' A Mid statement is converted to a StringType.MidStmtStr call, so the file is marked as
		' needing compiler services.
		If IsMidAssignment() Then File.NeedsCompilerServices = True

		Return True
	End Function

	Public Function IsMidAssignment() As Boolean
		' Requires a left side starting with Mid or Mid$ (any case), followed by more tokens, and
		' a plain "=". A variable merely named Mid with nothing after it does not qualify.
		If LeftSideTokens IsNot Nothing AndAlso LeftSideTokens.FirstLogicalToken IsNot Nothing AndAlso LeftSideTokens.FirstLogicalToken.Value IsNot Nothing AndAlso LeftSideTokens.FirstLogicalToken.Value.ToUpper.Replace("$", "") = "MID" AndAlso AssignmentToken.IsEqualsToken AndAlso LeftSideTokens.LogicalTokenCount > 1 Then
			Return True
		End If
		Return False
	End Function

	Private Function IsParameterizedSetPropertyAssignment() As Boolean
		Try
			' For projects before VS2010, or with no project, the left side must have at least
			' three tokens and either a "(" second or a ")" last. Newer projects skip this gate.
			If (CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2010OrGreater) AndAlso (LeftSideTokens.ContentsCount < 3 OrElse (Not LeftSideTokens.SecondLogicalToken.IsLeftParenToken AndAlso Not LeftSideTokens.LastLogicalToken.IsRightParenToken)) Then Return False
			If Not LeftSideTokens.FirstLogicalToken.IsIdentifierReferenceToken Then Return False
			Dim d As IdentifierReferenceToken = CType(LeftSideTokens.FirstLogicalToken, IdentifierReferenceToken)
			If d.ToTargetLanguage() = "returnValue" Then Return False
			If d.Definition Is Nothing Then d.ResolveIdentifier(True)

			' When the first identifier is not itself a property but is followed by "(", the
			' property name is looked for just after the matching ")", as in items(0).Value(1) =
			' x.
			If d.Definition IsNot Nothing AndAlso Not d.Definition.IsPropertyNameToken AndAlso d.NextLogicalToken IsNot Nothing AndAlso d.NextLogicalToken.IsLeftParenToken Then
				'If it is an array property with arguments, need to get index of property name token
				Dim rp As RightParenToken = CType(d.NextLogicalToken, LeftParenToken).MatchingRightParenToken
				If rp IsNot Nothing AndAlso rp.NextLogicalToken IsNot Nothing AndAlso rp.NextLogicalToken.IsIdentifierReferenceToken Then
					d = CType(rp.NextLogicalToken, IdentifierReferenceToken)
				End If
			End If

			If d.Definition IsNot Nothing AndAlso d.Definition.IsPropertyNameToken Then
				Try
					Dim pl As PropertyLine = CType(CType(d.Definition, PropertyNameToken).LogicalLine, PropertyLine)
					' A setter call is used only for a writable property with parameters, a plain
					' "=", and a false ShouldConvertToTargetLanguage.
					If Not pl.Modifiers.IsReadOnly AndAlso Not pl.ShouldConvertToTargetLanguage AndAlso AssignmentToken.IsEqualsToken AndAlso pl.Arguments.ContentsCount > 0 Then
						Return True
					Else
						Return False
					End If
				Catch ex As Exception 'Need this because a property name token may have a containing logical line that is not a property line if code is not compilable
					Return False
				End Try
			ElseIf d.Definition IsNot Nothing AndAlso d.Definition.IsExternalObject AndAlso d.Definition.Arguments.ContentsCount > 0 AndAlso CType(d.Definition, ExternalObject).PropertyInfo IsNot Nothing AndAlso Not CType(d.Definition, ExternalMemberInfo).IsDefaultProperty Then
				Return True
			Else
				Return False
			End If

		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Turns the converted left side into a set_ call with the value as the last argument. Brackets
	''' become parentheses first. Then the code walks back from the first "(" (or from the end) to
	''' the nearest dot and inserts "set_" after it: "obj.Prop(1)" becomes "obj.set_Prop(1)".
	''' </summary>
	Private Function ParameterizedSetPropertyAssignmentToTargetLanguage() As String
		Dim s As String = LeftSideTokens.ToTargetLanguage
		s = Replace(s, "[", "(")
		s = Replace(s, "]", ")")

		Dim leftParen As Integer = InStr(s, "(")
		If leftParen = 0 Then leftParen = s.Length
		If leftParen > 0 Then
			leftParen -= 1
			While leftParen >= 1
				If Mid(s, leftParen, 1) = "." Then
					s = Left(s, leftParen) & "set_" & Mid(s, leftParen + 1)
					Exit While
				End If
				leftParen += -1
			End While
		End If
		' The loop leaves leftParen at 0 only when no dot was found, so the whole name gets the
		' prefix: "Prop" becomes "set_Prop(x);".
		If leftParen = 0 Then
			If s = "returnValue" Then s = LeftSideTokens(0).Value
			s = "set_" & s 'Only the name of the property so far
		End If

		Dim rs As String = RightSideTokens.ToTargetLanguage
		leftParen = InStr(s, "(")
		If leftParen = 0 Then
			s = s & "(" & rs & ");"
		Else
			' The right side is spliced in just before the closing parenthesis of the first
			' argument list, after a comma, giving for example "obj.set_Prop(1, x);".
			Dim rightParen As Integer = FindMatchingRightParen(s, leftParen - 1)
			s = Left(s, rightParen) & ", " & rs & Mid(s, rightParen + 1) & ";"
		End If

		Return s
	End Function

	''' <summary>
	''' Walks the pieces from last to first, keeping a parenthesis balance. The first piece at which
	''' the balance returns to zero decides: its index is returned if it starts with "get_",
	''' otherwise -1.
	''' </summary>
	Private Function IndexToChangeToSet(a() As String) As Integer
		Try
			Dim parenCount As Integer = 0
			For i As Integer = UBound(a) To 0 Step -1
				For Each c As Char In a(i).ToCharArray
					If c.Equals("("c) Then
						parenCount = parenCount + 1
					ElseIf c.Equals(")"c) Then
						parenCount = parenCount - 1
					End If
				Next

				If parenCount = 0 Then
					If a(i) Like "get_*" Then
						Return i
					Else
						Return -1
					End If
				End If
			Next
			Return -1
		Catch ex As Exception
			HandleException(ex)
			Return -1
		End Try
	End Function

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim varType As Boolean = False
		Dim expType As Boolean = False
		Dim vType As String = ""
		Dim eType As String = ""

		' Mid statements and parameterized setters are handled first and return complete
		' statements, so none of the later rules apply to them.
		If IsMidAssignment() Then Return MidAssignmentToTargetLanguage()

		If IsParameterizedSetPropertyAssignment() Then Return ParameterizedSetPropertyAssignmentToTargetLanguage()

		' When the left side ends in a call-like "(...)" on an identifier with no definition, both
		' parentheses are marked as array indexing. Matching unresolved uses of the same name on
		' the right are marked the same way, so x(i) = x(i) + 1 indexes consistently on both
		' sides.
		If LeftSideTokens IsNot Nothing AndAlso LeftSideTokens.LastLogicalToken IsNot Nothing AndAlso LeftSideTokens.LastLogicalToken.IsRightParenToken AndAlso Not CType(LeftSideTokens.LastLogicalToken, RightParenToken).ForArray Then
			Dim rightParen As RightParenToken = CType(LeftSideTokens.LastLogicalToken, RightParenToken)
			Dim leftParen As LeftParenToken = rightParen.MatchingLeftParenToken
			If leftParen.PrevLogicalToken IsNot Nothing AndAlso leftParen.PrevLogicalToken.IsIdentifierReferenceToken Then
				Dim id As IdentifierReferenceToken = leftParen.PrevLogicalToken.AsIdentifierReferenceToken
				If id.Definition Is Nothing Then	'This check is needed, otherwise, if the identifier is an array property defined in a code file, it will get converted to two parenthesis
					rightParen.SetForArrayTrue()
					leftParen.SetForArrayTrue()
					For Each t As Token In RightSideTokens.Contents
						If t.IsIdentifierReferenceToken AndAlso t.AsIdentifierReferenceToken.LastTerm.Term.ToUpper = id.LastTerm.Term.ToUpper AndAlso t.AsIdentifierReferenceToken.Definition Is Nothing AndAlso t.NextLogicalToken IsNot Nothing AndAlso t.NextLogicalToken.IsLeftParenToken Then
							leftParen = CType(t.NextLogicalToken, LeftParenToken)
							rightParen = leftParen.MatchingRightParenToken
							rightParen.SetForArrayTrue()
							leftParen.SetForArrayTrue()
						End If
					Next

				End If
			End If
		End If

		Dim ls As String = LeftSideTokens.ToTargetLanguage()
		Dim rs As String = RightSideTokens.ToTargetLanguage()
		Dim rha As Boolean = False

		' In VS2017 and later, a right side starting with a tuple parenthesis keeps its outer
		' parentheses, because removing them would break the tuple.
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2017OrGreater AndAlso RightSideTokens.FirstLogicalToken IsNot Nothing AndAlso RightSideTokens.FirstLogicalToken.IsLeftParenToken AndAlso CType(RightSideTokens.FirstLogicalToken, LeftParenToken).IsTuple Then
			rha = True
		End If

		If Not rha Then rs = RemoveOutsideParenthesis(rs) ''''''''''''''''Remove parenthesis resulting from IdentifierReference processing

		Dim sb As New Text.StringBuilder
		sb.Append(ls)
		' "x += 1" or "x = x + 1" (one left token, three right tokens, same name in any case,
		' right operand converting to "1") becomes "x++;" unless the left type is object. GoTo
		' Cont skips the operator output but still appends event-handler lines.
		If ApplicationSettings.ConvertToPlusPlus Then
			If AssignmentToken.IsAdditionEqualsToken AndAlso rs = "1" AndAlso Not IsObjectType(LeftSideTokens.TypeToTargetType(False)) Then
				sb.Append("++;")
				GoTo Cont
			ElseIf AssignmentToken.IsEqualsToken AndAlso LeftSideTokens.ContentsCount = 1 AndAlso RightSideTokens.ContentsCount = 3 AndAlso LeftSideTokens.Token(0).Value.ToUpper = RightSideTokens.Token(0).Value.ToUpper AndAlso RightSideTokens.Token(1).IsAdditionToken AndAlso RightSideTokens.Token(2).ToTargetLanguage = "1" AndAlso Not IsObjectType(LeftSideTokens.TypeToTargetType(False)) Then
				sb.Append("++;")
				GoTo Cont
			End If
		End If
		If ApplicationSettings.ConvertToMinusMinus Then
			If AssignmentToken.IsSubtractionEqualsToken AndAlso rs = "1" AndAlso Not IsObjectType(LeftSideTokens.TypeToTargetType(False)) Then
				sb.Append("--;")
				GoTo Cont
			ElseIf AssignmentToken.IsEqualsToken AndAlso LeftSideTokens.ContentsCount = 1 AndAlso RightSideTokens.ContentsCount = 3 AndAlso LeftSideTokens.Token(0).Value.ToUpper = RightSideTokens.Token(0).Value.ToUpper AndAlso RightSideTokens.Token(1).IsSubtractionToken AndAlso RightSideTokens.Token(2).ToTargetLanguage = "1" AndAlso Not IsObjectType(LeftSideTokens.TypeToTargetType(False)) Then
				sb.Append("--;")
				GoTo Cont
			End If
		End If

		' "x ^= y" becomes "x = (vType) Math.Pow((double) x, (double) y);". Each cast is dropped
		' when that side is already double, so with both sides int the left gets an int cast and
		' both operands get double casts.
		If AssignmentToken.IsExponentEqualsToken Then
			Dim castLeft As String = ""
			If vType = "" Then vType = LeftSideTokens.TypeToTargetType(varType)
			If eType = "" Then eType = RightSideTokens.TypeToTargetType(expType)
			If LeftSideTokens.TypeToTargetType(False) <> "double" AndAlso LeftSideTokens.TypeToTargetType(False) <> "System.Double" Then castLeft = "(" & vType & ") "
			Dim castVar As String = ""
			If Not varType AndAlso vType <> "double" AndAlso vType <> "System.Double" Then castVar = "(double) "
			Dim castExp As String = ""
			If Not expType AndAlso eType <> "double" AndAlso eType <> "System.Double" Then castExp = "(double) "
			sb.Append(" = " & castLeft & "Math.Pow(" & castVar & ls & ", " & castExp & rs & ");")
		Else
			' For compound operators other than &= and +=, a string target with a numeric operand
			' is parsed, combined and converted back. With the VB operator "-=" and an int operand
			' this gives " = System.Convert.ToString(int.Parse(s) - 2);", the trailing "=" having
			' been stripped from the operator.
			If AssignmentToken.Value.Length > 1 AndAlso Not AssignmentToken.IsConcatenationEqualsToken AndAlso Not AssignmentToken.IsAdditionEqualsToken Then
				If vType = "" Then vType = LeftSideTokens.TypeToTargetType(varType)
				If eType = "" Then eType = RightSideTokens.TypeToTargetType(expType)
				If IsStringType(vType) AndAlso IsNumericType(eType) Then
					Dim targetExpType As String = StandardTargetNumericType(eType)
					sb.Append(" = System.Convert.ToString(" & targetExpType & ".Parse(" & ls & ") " & Left(AssignmentToken.Value, AssignmentToken.Value.Length - 1) & " " & rs & ");")
					GoTo Cont
				End If
			End If


			' An object target with an integer operand is converted with System.Convert.ToInt32.
			' The operator written is the first character of the VB compound operator.
			If AssignmentToken.Value.Length > 1 AndAlso Not AssignmentToken.IsConcatenationEqualsToken Then
				If vType = "" Then vType = LeftSideTokens.TypeToTargetType(varType)
				If eType = "" Then eType = RightSideTokens.TypeToTargetType(expType)
				If Not varType AndAlso Not expType AndAlso IsObjectType(vType) AndAlso IsIntegerType(eType) Then
					sb.Append(" = System.Convert.ToInt32(" & ls & ") " & Left(AssignmentToken.Value, 1) & " " & rs & ";")
					GoTo Cont
				End If
			End If

			sb.Append(" ")
			sb.Append(AssignmentToken.ToTargetLanguage)
			sb.Append(" ")
			Dim vid As IIdentifierDefinition = LeftSideTokens.Type(False), eid As IIdentifierDefinition = RightSideTokens.Type(False)
			Dim vIsArray As Boolean = False
			If LeftSideTokens IsNot Nothing AndAlso LeftSideTokens.LastLogicalToken IsNot Nothing AndAlso LeftSideTokens.LastLogicalToken.IsIdentifierReferenceToken Then
				Dim idDef As IIdentifierDefinition = LeftSideTokens.LastLogicalToken.AsIdentifierReferenceToken.Definition
				If idDef IsNot Nothing AndAlso idDef.IsArray Then vIsArray = True
			End If

			' Designer Anchor assignments wrapped in CType, with no resources.GetObject on the
			' line, are rebuilt from only the logical, integer and non-type identifier tokens,
			' which drops the cast. This branch returns at once, so no event-handler lines are
			' appended.
			If ls Like "*.Anchor" AndAlso IsInDesigner AndAlso RightSideTokens.FirstLogicalToken.IsCTypeToken AndAlso InStr(Text, "resources.GetObject") = 0 Then
				Dim s As String = sb.ToString.Trim
				For Each t As Token In RightSideTokens.Contents
					If t.IsLogicalToken OrElse t.IsInteger OrElse (t.IsIdentifierReferenceToken AndAlso Not t.IsTypeNameToken) Then
						s = s & " " & t.ToTargetLanguage
					End If
				Next
				s = s & ";"
				Return s
			End If

			' A final "=" to returnValue with no event-handler lines restarts the output as
			' "return ", giving "return expr;".
			If ls = "returnValue" AndAlso AssignmentToken.IsEqualsToken AndAlso IsFinalStatementInRoutine() Then
				If EventHandlerLines Is Nothing OrElse EventHandlerLines.Count <= 0 Then
					sb = New Text.StringBuilder("return ")
				End If
			End If

			If vType = "" Then vType = LeftSideTokens.TypeToTargetType(varType)
			If eType = "" Then eType = RightSideTokens.TypeToTargetType(expType)
			' Array targets get the right side as is; an object value assigned to a byte array is
			' first cast to byte[].
			If vid IsNot Nothing AndAlso (vid.IsArray OrElse vIsArray) AndAlso eType = "object" AndAlso vType = "byte" Then
				If vIsArray Then sb.Append(CastTo(rs, "byte[]")) : GoTo AppendSemicolon
			End If
			If vid IsNot Nothing AndAlso (vid.IsArray OrElse vIsArray) Then sb.Append(rs) : GoTo AppendSemicolon

			sb.Append(ConvertToTypeDontForce(rs, vType, eType, eid, vid))
AppendSemicolon:
			' A right side made of a single XML token gets no semicolon here.
			If RightSideTokens.ContentsCount <> 1 OrElse Not RightSideTokens(0).IsXMLToken Then sb.Append(";")
		End If
Cont:

		' Each event-handler line goes on its own line unless its trimmed text equals the most
		' recent target line.
		For Each s As String In EventHandlerLines
			Dim tl As TargetLine = TargetLines.Last
			If tl Is Nothing OrElse tl.Text.Trim <> s.Trim Then
				sb.Append(vbCrLf)
				sb.Append(s)
			End If
		Next

		Return sb.ToString
	End Function

	''' <summary>
	''' "Mid(s, 2, 3) = t" becomes "StringType.MidStmtStr(ref s, 2, 3, t);". With no length
	''' argument, int.MaxValue is passed in its place.
	''' </summary>
	Private Function MidAssignmentToTargetLanguage() As String
		Dim leftSide As ArrayList = LeftSideTokens.MidArguments
		Dim ref As String = "ref "
		Dim s As String = "StringType.MidStmtStr(" & ref & CType(leftSide(0), TokenCollection).ToTargetLanguage & ", "
		s = s & CType(leftSide(1), TokenCollection).ToTargetLanguage & ", "
		If leftSide.Count = 3 Then
			s = s & CType(leftSide(2), TokenCollection).ToTargetLanguage & ", "
		Else
			s = s & "int.MaxValue, "
		End If
		s = s & RightSideTokens.ToTargetLanguage & ");"

		Return s
	End Function

	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		If IsFunctionNameAssignment Then InsertLineProblem(Me, ProblemTypes.Function_Name_Assignment, "")
		If IsPropertyNameAssignment Then InsertLineProblem(Me, ProblemTypes.Property_Name_Assignment, "")
	End Sub

	''' <summary>
	''' True only for a plain "=" whose whole converted left side equals the term's text,
	''' case-insensitively, and whose term token is directly followed by an equals token.
	''' </summary>
	Public Function IsDirectlyAssignedToTerm(t As Term) As Boolean
		Dim tk As IdentifierToken = t.Token
		If LeftSideTokens.ToTargetLanguage.ToUpper = t(t.IsFirstTerm).ToUpper AndAlso AssignmentToken.IsEqualsToken AndAlso tk.NextLogicalToken IsNot Nothing AndAlso tk.NextLogicalToken.IsEqualsToken Then Return True
		Return False
	End Function
End Class
