''' <summary>
''' Mathematical operator token for "/" division.
''' </summary>
Public NotInheritable Class DivisionToken
	Inherits MathematicalOperatorToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsDivisionToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "/"
		End Get
	End Property

	''' <summary>
	''' Precedence value 3, compared against the values other operator tokens return.
	''' </summary>
	Public Overrides Function OperatorPrecedence() As Integer
		Return 3
	End Function

End Class
