''' <summary>
''' Keyword token for "Else".
''' </summary>
Public NotInheritable Class ElseToken
	Inherits KeywordToken

	''' <summary>
	''' With no explicit MyBase.New call, Visual Basic still runs the parameterless base constructor
	''' first.
	''' </summary>
	Public Sub New()
	End Sub

	Public Overrides Function IsElseToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Else"
		End Get
	End Property
End Class
