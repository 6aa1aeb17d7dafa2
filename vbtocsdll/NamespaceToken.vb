''' <summary>
''' Keyword token for Namespace. NamespaceLine uses its type to recognize the line, and it converts
''' to the lowercase C# keyword.
''' </summary>
Public NotInheritable Class NamespaceToken
	Inherits KeywordToken

	Public Overrides Function IsNamespaceToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Namespace"
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "namespace"
	End Function
End Class
