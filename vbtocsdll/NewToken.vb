''' <summary>
''' Keyword token for New, converting to the lowercase C# keyword new.
''' </summary>
Public NotInheritable Class NewToken
	Inherits KeywordToken

	Public Overrides Function IsNewToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "New"
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "new"
	End Function
End Class
