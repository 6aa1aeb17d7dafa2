''' <summary>
''' Represents a VB Delegate declaration and writes it as a C# delegate declaration. Match screens
''' an undefined line for the Delegate keyword followed by Sub or Function. Parse then fills the
''' public fields from token positions: modifiers, name, generic parameters, arguments, and the
''' return type with its attributes and generic or array suffix. ToTargetLanguage reads those fields
''' and widens the modifiers from the visibility of routines and events that refer to the delegate
''' name, or from the enclosing interface.
''' </summary>
Public Class DelegateLine
	Inherits NonAggregateLogicalLine


	Public Name As DelegateNameToken

	Public m_Modifiers As ModifierTokenCollection

	''' <summary>
	''' Argument list. It is read through Arguments, which replaces Nothing with an empty
	''' collection.
	''' </summary>
	Public m_Arguments As ArgumentDefinitionCollection

	''' <summary>
	''' Set by Parse from the token after the As that AsTokenIndex finds; left Nothing when none is
	''' found.
	''' </summary>
	Public Type As IIdentifierDefinition

	Public ArrayDefinition As ArrayDefinitionTokenCollection

	Public IsSub As Boolean

	Public GenericArguments As GenericTypeDefinitionCollection

	Public ReturnGenericDefinition As GenericTypeDefinitionCollection

	Public TypeAttributes As ReturnAttributeTokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)

	End Sub

	Public Overrides Function IsDelegateLine() As Boolean
		Return True
	End Function

	Public Overrides Property Modifiers() As ModifierTokenCollection
		Get
			Return m_Modifiers
		End Get
		Set(ByVal aModifiers As ModifierTokenCollection)
			m_Modifiers = aModifiers
		End Set
	End Property

	''' <summary>
	''' Never returns Nothing: a missing collection is replaced by a new empty one on read, which
	''' InsertVBCodeProblems relies on.
	''' </summary>
	Public Overridable Property Arguments() As ArgumentDefinitionCollection
		Get
			If IsNothing(m_Arguments) Then
				m_Arguments = New ArgumentDefinitionCollection
			End If
			Return m_Arguments
		End Get
		Set(ByVal aArguments As ArgumentDefinitionCollection)
			m_Arguments = aArguments
		End Set
	End Property


	Protected Overrides Function Parse() As Boolean
		' Taken first; -1 means no As was found, so the return type stays Nothing.
		Dim assPos As Integer = AsTokenIndex()

		If LogicalTokenCount() < 3 Then
			Return False
		End If

		Dim pos As Integer = IndexOfFirstTokenType(GetType(DelegateToken))
		If pos = -1 Then
			Return False
		End If

		' The token right after Delegate decides IsSub; anything other than Sub counts as a
		' Function.
		If (Tokens(pos + 1).IsSubToken) Then
			IsSub = True
		Else
			IsSub = False
		End If

		' Modifiers are the tokens before Delegate. In "Public Delegate Sub S()", Delegate is at
		' 1, so the range ends at 0.
		Modifiers = New ModifierTokenCollection(Tokens,
			FirstLogicalToken.LogicalLineIndex,
			pos - 1)

		Dim lt As Token = LastLogicalToken()


		If IsNothing(lt) Then
			Return False
		End If
		' The name sits two tokens after Delegate; a line that ends before it is rejected.
		If pos + 2 > lt.LogicalLineIndex Then
			Return False
		End If


		Name = New DelegateNameToken(Tokens.Token(pos + 2))

		Dim pos1, pos2 As Integer

		If Not ModMain.CurrentProject Is Nothing AndAlso
				CurrentProject.IsVS2005OrGreater Then
			Dim t As Token = Tokens.Token(pos + 3)

			' Generic form Name(Of T)(...): the first parentheses hold the type parameters, and a
			' second pair, if present, holds the arguments. This path bypasses the
			' first-left-paren search below.
			If Not t Is Nothing AndAlso t.IsLeftParenToken Then
				Dim leftParen As LeftParenToken = CType(t, LeftParenToken)
				t = t.NextLogicalToken
				If Not t Is Nothing AndAlso t.IsOfToken Then
					Dim rightParen As RightParenToken = leftParen.MatchingRightParenToken
					If Not rightParen Is Nothing Then
						GenericArguments = New GenericTypeDefinitionCollection(Me,
							leftParen.LogicalLineIndex + 1,
							rightParen.LogicalLineIndex - 1)
						t = rightParen.NextLogicalToken
						If Not t Is Nothing AndAlso t.IsLeftParenToken Then
							pos1 = t.LogicalLineIndex
							pos2 = CType(t, LeftParenToken).MatchingRightParenToken.LogicalLineIndex

							GoTo ArgumentsParsing
						Else
							GoTo ArgumentsParsed
						End If
					End If
				End If

			End If

		End If

		' Reached only by the non-generic path; the generic path keeps whatever Arguments already
		' held.
		Arguments = Nothing

		' Without generics, the first "(" on the line opens the argument list. For "Delegate
		' Function F(ByVal x As Integer) As String", pos1 = 3 and pos2 = 8.
		pos1 = IndexOfFirstTokenType(GetType(LeftParenToken))
		pos2 = 0
		If pos1 = -1 Then
			GoTo ArgumentsParsed
		End If

		pos2 = CType(Tokens.Contents(pos1), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
		If pos2 = -1 Then
			Return False
		End If

ArgumentsParsing:

		' Empty parentheses (pos1 = pos2 - 1) create no collection, so the declaration gets an
		' empty argument list.
		If pos1 <> pos2 - 1 Then
			Arguments = New ArgumentDefinitionCollection(Me, pos1 + 1, pos2 - 1)
		End If

ArgumentsParsed:

		Type = Nothing

		Dim returnTypePosition As Integer
		If assPos <> -1 Then
			'The return value can be optional but not of type object.  In this
			'case it is defined as Object in the case of a function not a sub.
			If assPos = Tokens.ContentsCount - 1 Then
				Return False
			End If

			'parse the attributes if any
			If Tokens.Token(assPos + 1).IsAttributeStartToken Then
				Dim i As Integer = assPos + 2

				Do While i < Tokens.ContentsCount - 1
					If Tokens.Token(i).IsAttributeEndToken Then
						Exit Do
					End If
					i += 1
				Loop

				TypeAttributes = _
					New ReturnAttributeTokenCollection(Tokens, assPos + 1, i)

				returnTypePosition = i + 1
			Else
				returnTypePosition = assPos + 1
			End If


			Dim t As Token = Tokens.Token(returnTypePosition)

			Type = New TypeNameToken(t)

			' A "(" after the return type holds either Of-led generic arguments, kept only when
			' IsVS2005OrGreater, or an array specification that runs to the last ")" on the line.
			If returnTypePosition + 1 < TokenCount() Then
				If Token(returnTypePosition + 1).IsLeftParenToken Then
					'it may be an arraydefiniton or it may be a generic reference
					Dim lastParenPosition As Integer =
						CType(Token((returnTypePosition + 1)), LeftParenToken).MatchingRightParenToken.LogicalLineIndex
					If Token(returnTypePosition + 2).IsOfToken Then
						If Not ModMain.CurrentProject Is Nothing AndAlso
							CurrentProject.IsVS2005OrGreater Then
							'The contents of the parentheses will be treated
							'as a generic type collection.
							ReturnGenericDefinition = _
								 New GenericTypeDefinitionCollection(Me, returnTypePosition + 2, lastParenPosition - 1)
						End If
					Else
						lastParenPosition = IndexOfLastTokenType(GetType(RightParenToken))
						ArrayDefinition = New ArrayDefinitionTokenCollection(Tokens,
																			 returnTypePosition + 1,
																			 lastParenPosition)


					End If
				End If
			End If

		End If

		Return True

	End Function

	''' <summary>
	''' Accepts a line when a Delegate keyword is followed, within the logical tokens, by Sub or
	''' Function; nothing before Delegate is checked.
	''' </summary>
	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount = 0 Then
				Return False
			End If

			Dim pos As Integer = u.Tokens.IndexOfFirstTokenType(GetType(DelegateToken))
			If pos = -1 Then
				Return False
			End If

			Dim lt As Token = u.LastLogicalToken()

			If IsNothing(lt) Then
				Return False
			End If
			If pos + 1 > lt.LogicalLineIndex Then
				Return False
			End If

			Dim t As Token = u.Tokens(pos + 1)
			If t.IsSubToken() OrElse t.IsFunctionToken() Then
				Return True
			Else
				Return False
			End If

		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim sb As New System.Text.StringBuilder

		' rtm collects the highest visibility among routine and event lines that reference the
		' delegate name. An event line without modifiers whose converted text begins with "public
		' " counts as public.
		Dim rtm As ModifierTokenCollection = Nothing
		If Not Name Is Nothing AndAlso
					   Not Name.References Is Nothing Then
			For Each t As Term In Name.References.Contents

				If Not t.LogicalLine Is Nothing AndAlso
					t.LogicalLine.IsRoutineLineAbstract Then
					Dim m As ModifierTokenCollection =
						CType(t.LogicalLine, RoutineLineAbstract).Modifiers
					If rtm Is Nothing Then
						rtm = m
					End If
					rtm = rtm.HighestVisibility(m)


				ElseIf Not t.LogicalLine Is Nothing AndAlso
						t.LogicalLine.IsEventLine Then

					Dim m As ModifierTokenCollection =
						CType(t.LogicalLine, EventLine).Modifiers

					If m.ContentsCount = 0 AndAlso
						t.LogicalLine.ToTargetLanguage("") Like "public *" Then
						m = New ModifierTokenCollection
						m.ForcePublic()
					End If

					If rtm Is Nothing Then
						rtm = m
					End If
					rtm = rtm.HighestVisibility(m)

				End If
			Next
		End If

		' Public and protected are forced onto the delegate; any other visibility leaves its
		' modifiers unchanged.
		If Not rtm Is Nothing Then
			If rtm.IsPublic Then
				Modifiers.ForcePublic()
			End If
			If rtm.IsProtectedToken Then
				Modifiers.ForceProtected()
			End If
		End If

		Dim containingInterface As InterfaceLine = ContainingInterfaceLine()
		' Inside an interface that states a visibility, the delegate takes public or protected
		' from it only when it states none of its own.
		If Not containingInterface Is Nothing Then

			Dim m As InterfaceModifierTokenCollection = CType(containingInterface.Modifiers, InterfaceModifierTokenCollection)

			If m.IsVisibilitySpecified AndAlso
				Not Modifiers.IsVisibilitySpecified Then
				If m.IsPublic Then
					Modifiers.ForcePublic()
				ElseIf m.IsProtected Then
					Modifiers.ForceProtected()
				End If
			End If

		End If

		Dim s1 As String = Modifiers.ToTargetLanguage("")
		Dim argQualifier As String = ""

		If s1.Length > 0 Then
			sb.Append(s1 + " ")
		End If


		sb.Append("delegate ")

		' With no return type, a Sub becomes void and a Function becomes object.
		If Not Type Is Nothing Then
			sb.Append(CType(Type, IVBConverterObject).ToTargetLanguage("") + " ")

			If Not ReturnGenericDefinition Is Nothing Then
				sb.Append(ReturnGenericDefinition.ToTargetLanguage(""))
			End If

			If Not ArrayDefinition Is Nothing Then
				sb.Append(ArrayDefinition.ToTargetLanguage(""))
			End If

			sb.Append(" ")
		ElseIf (IsSub) Then
			sb.Append("void ")
		Else
			sb.Append("object ")
		End If

		If Not Arguments Is Nothing Then
			argQualifier = Arguments.ToTargetLanguage("")
		End If

		sb.Append(Name.ToTargetLanguage(""))

		If Not GenericArguments Is Nothing Then
			sb.Append(GenericArguments.GenericTypeNames())
		End If

		' The output is: modifiers, "delegate", type, name, generic parameter names, "(args)",
		' where clauses, then ";".
		sb.Append("(")
		sb.Append(argQualifier)
		sb.Append(")")

		If Not GenericArguments Is Nothing Then
			sb.Append(GenericArguments.WhereClauses)
		End If

		sb.Append(";")


		Return sb.ToString
	End Function


	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()

		' Each untyped argument is recorded as an Untyped_Argument problem naming that argument.
		For Each vcd As VariableConstantDefinition In Arguments.Contents
			Dim ad As ArgumentDefinition = CType(vcd, ArgumentDefinition)
			If ad.IsUntyped Then
				ModDatabase.InsertLineProblem(Me, ModCommon.ProblemTypes.Untyped_Argument, ModDatabase.SubstituteLongDescription(ModCommon.ProblemTypes.Untyped_Argument, ad.Name.Value))
			End If
		Next

	End Sub

End Class
