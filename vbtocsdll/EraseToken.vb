''' <summary>
''' Keyword token for Erase, answering true to IsEraseToken.
''' </summary>
Public NotInheritable Class EraseToken
	Inherits KeywordToken
	Public Sub New()
	End Sub
	Public Overrides Function IsEraseToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property [Keyword]() As String
		Get
			Return "Erase"
		End Get
	End Property
End Class
