''' <summary>
''' Keyword token for IsTrue, written to C# as "true", which is the name C# uses for the matching
''' operator.
''' </summary>
Public Class IsTrueToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "IsTrue"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "true"
    End Function

End Class
