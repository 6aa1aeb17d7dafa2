''' <summary>
''' Token for the Equals keyword in a join condition. It is written as lowercase equals in C#, and
''' no implicit line continuation is allowed before it.
''' </summary>
Public Class LinqEqualsToken
    Inherits LinqKeywordToken

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Equals"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "equals"
    End Function

End Class
