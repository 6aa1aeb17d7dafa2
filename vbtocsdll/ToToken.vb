''' <summary>
''' Keyword token for To (For loops, array bounds, Case ranges); the lines and collections that
''' hold it write the C# for it.
''' </summary>
Public NotInheritable Class ToToken
    Inherits KeywordToken
    Public Overrides Function IsToToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "To"
        End Get
    End Property
End Class
