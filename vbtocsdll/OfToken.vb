' Keyword token for Of in generic lists. It converts to empty text because C# marks type arguments
' with angle brackets rather than a keyword.
Option Strict Off
Option Explicit On
Public Class OfToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.new()
    End Sub


    Public Overrides Function IsOfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Of"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ""
    End Function


End Class
