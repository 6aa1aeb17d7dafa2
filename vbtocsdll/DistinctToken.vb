''' <summary>
''' LINQ keyword token for Distinct. It identifies itself as both a Distinct token and a LINQ clause
''' token, emits C# "distinct", and a line never continues implicitly after it.
''' </summary>
Public Class DistinctToken
    Inherits LinqKeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return False
    End Function

    Public Overrides Function IsDistinctToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Distinct"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "distinct"
    End Function
End Class
