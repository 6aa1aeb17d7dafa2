''' <summary>
''' Keyword token for NotOverridable. Its C# text comes from TargetNotOverridableKeyword rather than
''' a literal in this class.
''' </summary>
Public NotInheritable Class NotOverridableToken
	Inherits KeywordToken

	Public Overrides Function IsNotOverridableToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "NotOverridable"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return TargetNotOverridableKeyword
	End Function

End Class
