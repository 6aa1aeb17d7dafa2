''' <summary>
''' Keyword token for "Dim".
''' </summary>
Public NotInheritable Class DimToken
	Inherits KeywordToken

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Answers True so callers can recognise a Dim keyword through this test instead of a cast.
	''' </summary>
	Public Overrides Function IsDimToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Dim"
		End Get
	End Property

End Class
