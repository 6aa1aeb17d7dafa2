' Where keyword token: reports itself as a Where token and a LINQ clause token, and renders as
' where with a space on each side so neighbouring output is not run together.
Option Strict On
Option Explicit On
Imports System

Public Class WhereToken
    Inherits LinqKeywordToken

    Public Overrides Function IsWhereToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Where"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return " where "
    End Function
End Class
