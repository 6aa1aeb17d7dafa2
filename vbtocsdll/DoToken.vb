''' <summary>
''' Keyword token for "Do".
''' </summary>
Public NotInheritable Class DoToken
	Inherits KeywordToken

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Overridden to answer True, letting callers identify a Do keyword without casting.
	''' </summary>
	Public Overrides Function IsDoToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Do"
		End Get
	End Property

End Class
