' Keyword token for GoTo, written as C#'s goto.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class GotoToken
    Inherits KeywordToken


    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsGotoToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Goto"
        End Get
    End Property

    Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "goto"
    End Function
End Class
