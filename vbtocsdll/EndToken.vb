''' <summary>
''' Keyword token for End, answering true to IsEndToken and spelling itself "End".
''' </summary>
Public NotInheritable Class EndToken
	Inherits KeywordToken
	Public Sub New()
	End Sub

	Public Overrides Function IsEndToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property [Keyword]() As String
		Get
			Return "End"
		End Get
	End Property

End Class
