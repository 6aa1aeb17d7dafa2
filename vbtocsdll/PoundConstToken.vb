''' <summary>
''' Keyword token for the #Const directive, reporting itself through the IsPoundConstToken override.
''' </summary>
Public NotInheritable Class PoundConstToken
	Inherits KeywordToken

    Public Overrides Function IsPoundConstToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#Const"
		End Get
	End Property


End Class
