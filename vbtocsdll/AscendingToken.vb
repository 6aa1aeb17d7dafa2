''' <summary>
''' LINQ keyword token for Ascending, written as ascending in the output, which reports that no
''' implicit line continuation follows it.
''' </summary>
Public Class AscendingToken
    Inherits LinqKeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Ascending"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "ascending"
    End Function
End Class
