Option Compare Binary
Option Explicit On
Option Strict On
''' <summary>
''' GoSub has no C# form; the token itself writes empty text.
''' </summary>
Public NotInheritable Class GoSubToken
    Inherits KeywordToken


    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsGoSubToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GoSub"
        End Get
    End Property

    Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        'We should never get here, assuming that we have handled a "GoSub" line
        Return ""
    End Function
End Class
