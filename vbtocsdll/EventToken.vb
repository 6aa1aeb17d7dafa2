''' <summary>
''' Keyword token for "Event", which EventLine.Match looks for.
''' </summary>
Public NotInheritable Class EventToken
	Inherits KeywordToken

	Public Overrides Function IsEventToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Event"
		End Get
	End Property
End Class
