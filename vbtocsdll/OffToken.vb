''' <summary>
''' Keyword token for Off, recognized by callers through IsOffToken.
''' </summary>
Public NotInheritable Class OffToken
	Inherits KeywordToken

	Public Overrides Function IsOffToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Off"
		End Get
	End Property

End Class
