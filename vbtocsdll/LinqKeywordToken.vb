''' <summary>
''' Abstract keyword token for LINQ keywords, allowing an implicit line continuation both before and
''' after the keyword.
''' </summary>
Public MustInherit Class LinqKeywordToken
    Inherits KeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqKeywordToken() As Boolean
        Return True
    End Function
End Class
