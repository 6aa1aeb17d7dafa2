''' <summary>
''' Keyword token for "Explicit", identified by its own type test.
''' </summary>
Public NotInheritable Class ExplicitToken
    Inherits KeywordToken

    Public Overrides Function IsExplicitToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Explicit"
        End Get
    End Property
End Class
