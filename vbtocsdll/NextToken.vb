''' <summary>
''' Keyword token for Next, recognized by callers through IsNextToken.
''' </summary>
Public NotInheritable Class NextToken
	Inherits KeywordToken

	Public Overrides Function IsNextToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Next"
		End Get
	End Property

End Class
