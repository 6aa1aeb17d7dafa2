''' <summary>
''' Keyword token for When. It only identifies itself as a When token and gives its VB keyword text.
''' </summary>
Public NotInheritable Class WhenToken
    Inherits KeywordToken

    Public Overrides Function IsWhenToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "When"
        End Get
    End Property

End Class
