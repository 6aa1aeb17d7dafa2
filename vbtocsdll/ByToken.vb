''' <summary>
''' LINQ keyword token for By that identifies itself as a By token and emits an empty string.
''' </summary>
Public Class ByToken
    Inherits LinqKeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "By"
        End Get
    End Property

    Public Overrides Function IsByToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ""
    End Function
End Class
