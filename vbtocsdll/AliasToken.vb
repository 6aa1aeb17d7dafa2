''' <summary>
''' Keyword token for Alias, recognised through IsAliasToken and its Keyword text.
''' </summary>
Public NotInheritable Class AliasToken
    Inherits KeywordToken

    Public Sub New()
    End Sub ' New

    Public Overrides Function IsAliasToken() As Boolean
        Return True
    End Function ' IsAliasToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Alias"
        End Get
    End Property

End Class
