''' <summary>
''' Represents the VB "As" keyword and reports itself as an As token. It emits nothing itself, so
''' the declared type is written elsewhere.
''' </summary>
Public NotInheritable Class AsToken
	Inherits KeywordToken

	Public Sub New()
	End Sub
	Public Overrides Function IsAsToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "As"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "" 'Handled by DeclaredTypeSymbol
	End Function
End Class
