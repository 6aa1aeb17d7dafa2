''' <summary>
''' Keyword token for DirectCast, one of the type conversion keywords.
''' </summary>
Public NotInheritable Class DirectCastToken
	Inherits TypeConversionToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsDirectCastToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "DirectCast"
		End Get
	End Property

End Class
