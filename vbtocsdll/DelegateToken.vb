''' <summary>
''' Keyword token for Delegate, which DelegateLine.Parse and Match search for to locate a delegate
''' declaration.
''' </summary>
Public NotInheritable Class DelegateToken
	Inherits KeywordToken


	Public Sub New()
	End Sub

	Public Overrides Function IsDelegateToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Delegate"
		End Get
	End Property


End Class
