''' <summary>
''' Keyword token for the Preserve keyword, reporting itself through the IsPreserveToken override.
''' </summary>
Public NotInheritable Class PreserveToken
	Inherits KeywordToken

    Public Overrides Function IsPreserveToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Preserve"
		End Get
	End Property


End Class
