''' <summary>
''' Relational operator token for &lt;&gt;, which converts to the C# inequality operator !=.
''' </summary>
Public NotInheritable Class NotEqualToken
	Inherits RelationalOperatorToken

	Public Overrides Function IsNotEqualToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "<>"
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "!="
	End Function
End Class
