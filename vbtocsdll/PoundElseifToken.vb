''' <summary>
''' Keyword token for the #ElseIf directive, reporting itself through the IsPoundElseIfToken
''' override.
''' </summary>
Public NotInheritable Class PoundElseIfToken
	Inherits KeywordToken

    Public Overrides Function IsPoundElseIfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#ElseIf"
		End Get
	End Property


End Class
