''' <summary>
''' Token for Not, which in C# must become either logical ! or bitwise ~ depending on the operand.
''' IsBitwiseOperator decides this from the expression to its right. IsLogicalOperator and
''' ToTargetLanguage both derive their results from that single decision.
''' </summary>
Public NotInheritable Class NotToken
	Inherits KeywordToken

	Public Overrides Function IsNotToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Not"
		End Get
	End Property

	Public Overrides Function IsLogicalOperator() As Boolean
		Return Not IsBitwiseOperator()
	End Function

	Public Overrides Function IsBitwiseOperator() As Boolean
		Try

			Dim ll As LogicalLine = LogicalLine()
			' The operand runs from the next token up to EndOfRightExpression. A result of 0 means
			' no expression was found, which is treated as logical.
			Dim endOfExpression As Integer = ll.Tokens.EndOfRightExpression(LogicalLineIndex)
			If endOfExpression = 0 Then Return False
			Dim s1 As New StatementTokenCollection(ll.Tokens, LogicalLineIndex + 1, endOfExpression)
			Dim bIsArray As Boolean
			Dim t As IIdentifierDefinition = s1.Type(bIsArray)
			' An enum operand, such as Not flags where flags is an enum, or a numeric target type
			' takes bitwise ~. A Boolean target type keeps logical !.
			If Not bIsArray AndAlso Not t Is Nothing AndAlso t.IsEnum Then Return True
			Dim targetType As String = s1.TypeToTargetType
			If ModMain.IsBooleanType(targetType) Then Return False
			If ModMain.IsNumericType(targetType) Then Return True
			' When the expression type is inconclusive, the next token itself decides. A hex
			' literal, an enum member, or an identifier whose declared type is an enum or numeric
			' type means bitwise; anything else stays logical.
			Dim t1 As Token = NextLogicalToken()
			If t1 Is Nothing Then Return False
			If t1.IsHexToken Then Return True
			If t1.IsIdentifierReferenceToken Then
				Dim t2 As IdentifierReferenceToken = t1
				Dim t3 As IIdentifierDefinition = t2.Definition
				If Not t3 Is Nothing Then
					If t3.IsTokenDefinition AndAlso DirectCast(t3, Token).IsEnumMemberNameToken Then Return True
					If Not t3.Type Is Nothing AndAlso t3.Type.IsTypeNameToken Then
						Dim t4 As TypeNameToken = t3.Type
						If Not t4.Definition Is Nothing Then
							If t4.Definition.IsEnum OrElse ModMain.IsNumericType(t4.Definition.FullName) Then Return True
						End If
					End If
				End If
			End If

			Return False

		Catch ex As Exception
			HandleException(ex)
			Return False
		End Try
	End Function

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		If IsBitwiseOperator() Then Return "~"
		Return "!"
	End Function

	Overrides Function OperatorPrecedence() As Integer
		Return 10
	End Function

	Overrides Function HasImplicitLineContinuationAfter() As Boolean
		Return True
	End Function

End Class
