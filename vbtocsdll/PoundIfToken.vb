''' <summary>
''' Keyword token for the #If directive, reporting itself through the IsPoundIfToken override.
''' </summary>
Public NotInheritable Class PoundIfToken
	Inherits KeywordToken

    Public Overrides Function IsPoundIfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#If"
		End Get
	End Property


End Class
