''' <summary>
''' Keyword token for "Each".
''' </summary>
Public NotInheritable Class EachToken
	Inherits KeywordToken

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Overridden to answer True, so callers can spot Each, as in For Each, without casting.
	''' </summary>
	Public Overrides Function IsEachToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Each"
		End Get
	End Property
End Class
