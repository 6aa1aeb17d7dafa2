' Keyword token for IsFalse, written to C# as "false", which is the name C# uses for the matching
' operator.
Option Strict On
Option Explicit On
Public Class IsFalseToken
    Inherits KeywordToken
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "IsFalse"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "false"
    End Function


End Class
