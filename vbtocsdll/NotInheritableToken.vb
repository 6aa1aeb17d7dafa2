''' <summary>
''' Modifier token for NotInheritable. Its C# text comes from TargetNotInheritableKeyword rather
''' than a literal in this class.
''' </summary>
Public NotInheritable Class NotInheritableToken
	Inherits ModifierToken

	Public Overrides Function IsNotInheritableToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "NotInheritable"
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return TargetNotInheritableKeyword
	End Function

End Class
