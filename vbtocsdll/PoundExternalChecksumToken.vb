''' <summary>
''' Keyword token recognizing the #ExternalChecksum directive, adding nothing beyond its keyword
''' text.
''' </summary>
Public NotInheritable Class PoundExternalChecksumToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "#ExternalChecksum"
        End Get
    End Property

End Class
