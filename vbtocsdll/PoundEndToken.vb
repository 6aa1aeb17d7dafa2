''' <summary>
''' Keyword token for the #End directive, reporting itself through the IsPoundEndToken override.
''' </summary>
Public NotInheritable Class PoundEndToken
	Inherits KeywordToken

    Public Overrides Function IsPoundEndToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "#End"
		End Get
	End Property


End Class
