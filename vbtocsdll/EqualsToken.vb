''' <summary>
''' Decides whether a VB "=" becomes C# assignment "=" or comparison "==". SetEqualsType makes the
''' choice lazily on the first read of EqualsType and caches it. ToTargetLanguage and
''' OperatorPrecedence both read that property, so a value set through it overrides the heuristics.
''' SetEqualsType tries its rules in a fixed order, stops at the first match and falls back to
''' assignment.
''' </summary>
Public NotInheritable Class EqualsToken
	Inherits AssignmentToken

	Public Overrides Function GotoConvertToken() As Boolean
		Return True
	End Function

	Public Sub New()
	End Sub
	''' <summary>
	''' Reading while NotSpecified runs SetEqualsType once; after that the stored kind is returned
	''' until the setter changes it.
	''' </summary>
	Public Property EqualsType() As EqualsTypeEnum
		Get
			If m_EqualsType = EqualsTypeEnum.NotSpecified Then
				SetEqualsType()
			End If
			Return m_EqualsType
		End Get
		Set(ByVal value As EqualsTypeEnum)
			m_EqualsType = value
		End Set
	End Property
	Private m_EqualsType As EqualsTypeEnum = EqualsTypeEnum.NotSpecified

	''' <summary>
	''' Rules run in order and the first that fires wins: the If-call and Where/With checks (VS2008
	''' or later only), a When in a Catch line, the array-argument pattern, then the general
	''' equality tests. Anything left over is assignment.
	''' </summary>
	Private Sub SetEqualsType()
		Dim idx As Int32
		Dim irt As IdentifierReferenceToken
		Dim target As Token

		If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
			'Need to figure out if we are in a lambda function (sub)
			target = PrevLogicalToken
			Dim pc As IdentifierReferenceToken = Nothing
			If Not target Is Nothing AndAlso _
				target.IsArgumentInCallingRoutine(1, pc) AndAlso Not pc Is Nothing AndAlso Not pc.Value Is Nothing AndAlso _
				pc.Value.ToUpper = "IF" Then
				'VB uses the abbreviated form of "IIf" - namely, "If".  Good to know!
				'This is the only case where we don't want to simply return equality

				m_EqualsType = EqualsTypeEnum.Equality
				Exit Sub
			End If

			' Walking back, the nearest Where or With token decides. A Where before this token, as
			' in "Where c.Id = 1", makes it "==", while a With gives assignment.
			While Not target Is Nothing
				If target.IsWhereToken Then
					'Were in a linq statement, so equality
					m_EqualsType = EqualsTypeEnum.Equality
					Exit Sub
				ElseIf target.IsWithToken Then
					m_EqualsType = EqualsTypeEnum.Assignment
					Exit Sub
				End If
				target = target.PrevLogicalToken
			End While
		End If

		' In a Catch line any When token to the left, as in "Catch ex As Exception When code = 5",
		' makes this a comparison.
		If LogicalLine.IsCatchLine() Then
			target = PrevLogicalToken()
			While Not target Is Nothing
				If target.IsWhenToken Then
					m_EqualsType = EqualsTypeEnum.Equality
					Exit Sub
				End If
				target = target.PrevLogicalToken
			End While
		End If

		' Inside an argument of a routine whose definition is an array, the shape "( identifier ="
		' gives assignment; only the two tokens just before this one are checked.
		If IsArgumentInCallingRoutine(idx, irt) Then
			Dim Definition As IIdentifierDefinition

			Definition = irt.Definition

			If Not Definition Is Nothing AndAlso Definition.IsArray Then
				target = PrevLogicalToken()
				If Not target Is Nothing AndAlso target.IsIdentifierReferenceToken Then
					target = target.PrevLogicalToken
					If Not target Is Nothing AndAlso target.IsLeftParenToken Then
						m_EqualsType = EqualsTypeEnum.Assignment
						Exit Sub
					End If
				End If
			End If
		End If

		'case always uses logical comparison (unless it is a "CASE IS"
		'if is a boolean, then always =
		'special case arguments
		'any equals tokens to the left (i.e., something like a(i) = x or something)
		If ((LogicalLine.IsCaseLine()) And (PrevLogicalToken() Is Nothing OrElse Not PrevLogicalToken.IsIsToken())) OrElse IsInBooleanLine() _
			OrElse HasPreviousAssignmentToken() OrElse ((IsInArgument() AndAlso Not IsInLambdaSub()) OrElse LogicalLine.IsOperatorLine) Then
			' Equality applies to a Case line unless the previous token is Is, to a line
			' IsInBooleanLine reports, after a top-level assignment token, in an argument not
			' inside a lambda Sub, or in an operator line.
			m_EqualsType = EqualsTypeEnum.Equality
			Exit Sub
		End If

		'Default to assignment
		m_EqualsType = EqualsTypeEnum.Assignment
		Exit Sub
	End Sub

	Public Overrides Function IsEqualsToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property [Keyword]() As String
		Get
			Return "="
		End Get
	End Property
	''' <summary>
	''' Reading EqualsType always resolves NotSpecified first, so the NotSpecified branch and any
	''' other value fall through to "=".
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Select Case EqualsType
			Case EqualsTypeEnum.Assignment
				Return "="
			Case EqualsTypeEnum.Equality
				Return "=="
			Case EqualsTypeEnum.NotSpecified
				ModMain.ShouldntGetHere()
			Case Else
				ModMain.ShouldntGetHere()
		End Select
		Return "="
	End Function

	''' <summary>
	''' Scans from the line's first token up to just before this one and counts parentheses, so only
	''' assignment tokens at depth zero count. In "f(a = 1) = x", the inner "=" sits at depth 1 and
	''' is ignored.
	''' </summary>
	Private Function HasPreviousAssignmentToken() As Boolean
		Try
			Dim LL As LogicalLine = LogicalLine()
			If IsNothing(LL) Then Return False
			If LL.FirstLogicalToken Is Nothing Then Return False
			Dim ParenCount As Integer = 0
			For i As Integer = LL.FirstLogicalToken.LogicalLineIndex To LogicalLineIndex - 1
				If LL.Token(i).IsLeftParenToken Then
					ParenCount += 1
				ElseIf LL.Token(i).IsRightParenToken Then
					ParenCount -= 1
				End If

				If ParenCount = 0 AndAlso LogicalLine.Tokens.Token(i).IsAssignmentToken Then
					Return True
				End If
			Next

			Return False
		Catch ex As Exception
			ModMain.HandleException(Project, ex)
			Return False
		End Try

	End Function

	''' <summary>
	''' Walks back from this token, jumping from each right parenthesis to its matching left one so
	''' closed groups are skipped, and returns true at the first lambda Sub token. Before VS2008 it
	''' is always false.
	''' </summary>
	Private Function IsInLambdaSub() As Boolean
		If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
			Dim target As Token = PrevLogicalToken
			While Not target Is Nothing
				If target.IsLambdaSubToken Then
					Return True
				End If
				If target.IsRightParenToken Then
					target = CType(target, RightParenToken).MatchingLeftParenToken
				Else
					target = target.PrevLogicalToken
				End If
			End While
		Else
			Return False
		End If
		Return False
	End Function

	''' <summary>
	''' Precedence depends on the resolved kind, so reading it also triggers SetEqualsType if the
	''' kind is not yet decided.
	''' </summary>
	Public Overrides Function OperatorPrecedence() As Int32
		If EqualsType = EqualsTypeEnum.Assignment Then
			Return 13
		Else
			Return 9
		End If

	End Function
End Class
