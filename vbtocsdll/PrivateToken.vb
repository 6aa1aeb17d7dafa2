''' <summary>
''' Visibility token for Private that renders as the lowercase target-language modifier private and
''' answers true to both its own type test and GotoConvertToken.
''' </summary>
Public NotInheritable Class PrivateToken
	Inherits VisibilityToken

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsPrivateToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Private"
		End Get
	End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "private"
	End Function
End Class
