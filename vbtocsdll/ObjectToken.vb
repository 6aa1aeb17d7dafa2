''' <summary>
''' Keyword token for Object, recognized by callers through IsObjectToken.
''' </summary>
Public NotInheritable Class ObjectToken
	Inherits KeywordToken

	Public Overrides Function IsObjectToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Object"
		End Get
	End Property

End Class
