''' <summary>
''' LINQ keyword token for Descending. It emits C# "descending", and a line never continues
''' implicitly after it.
''' </summary>
Public Class DescendingToken
    Inherits LinqKeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Descending"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "descending"
    End Function

End Class
