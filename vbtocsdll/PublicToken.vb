''' <summary>
''' Keyword token for the Public visibility modifier, written in C# as lowercase "public";
''' GotoConvertToken returns True.
''' </summary>
Public NotInheritable Class PublicToken
    Inherits VisibilityToken

    Public Overrides Function GotoConvertToken() As Boolean

        Return True
    End Function
    Public Overrides Function IsPublicToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Public"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "public"
    End Function

End Class
