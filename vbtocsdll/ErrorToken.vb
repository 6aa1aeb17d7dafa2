''' <summary>
''' Keyword token for Error, answering true to IsErrorToken.
''' </summary>
Public NotInheritable Class ErrorToken
	Inherits KeywordToken
	Public Sub New()
	End Sub
	Public Overrides Function IsErrorToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property [Keyword]() As String
		Get
			Return "Error"
		End Get
	End Property
End Class
