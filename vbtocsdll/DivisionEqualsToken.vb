''' <summary>
''' Assignment operator token for "/=", the compound divide-and-assign form.
''' </summary>
Public NotInheritable Class DivisionEqualsToken
	Inherits AssignmentToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overrides Function IsDivisionEqualsToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "/="
		End Get
	End Property

End Class
