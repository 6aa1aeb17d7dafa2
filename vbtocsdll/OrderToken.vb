' Order keyword token: counts as an order token and a LINQ clause token, allows no implicit line
' continuation after itself, and renders as orderby preceded by a space.
Option Strict On
Option Explicit On
Public Class OrderToken
    Inherits LinqKeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return False
    End Function

    Public Overrides Function IsOrderToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Order"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return " orderby"
    End Function
End Class
