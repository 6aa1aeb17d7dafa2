' Take keyword token: a LINQ clause token that renders as lowercase take, with no spaces added on
' either side.
Imports System

Public Class TakeToken
    Inherits LinqKeywordToken
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Take"
        End Get
    End Property

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "take"
    End Function
End Class
