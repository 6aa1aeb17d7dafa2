''' <summary>
''' Keyword token for Variant, identifying itself through IsVariantToken and the Keyword text.
''' </summary>
Public NotInheritable Class VariantToken
	Inherits KeywordToken
	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsVariantToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Variant"
		End Get
	End Property
End Class
