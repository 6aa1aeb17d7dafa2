''' <summary>
''' Keyword token for Lib, spelled "Lib" in the source and identified through IsLibToken.
''' </summary>
Public NotInheritable Class LibToken
    Inherits KeywordToken

    Public Overrides Function IsLibToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Lib"
        End Get

    End Property

End Class
