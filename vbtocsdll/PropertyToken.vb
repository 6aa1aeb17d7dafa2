''' <summary>
''' This is the Property keyword token that PropertyLine.Match and IdentifyingTokenType look for.
''' </summary>
Public NotInheritable Class PropertyToken
    Inherits KeywordToken

    Public Overrides Property IsIterator As Boolean = False     '' not an Iterator, this implements
                                                                ' iterator vs. iterator property in CS converter

    Public Overrides Function IsPropertyToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Property"
        End Get
    End Property

End Class
