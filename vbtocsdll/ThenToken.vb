''' <summary>
''' Represents the Then keyword of an If statement; it reports itself through IsThenToken and
''' converts to empty text.
''' </summary>
Public NotInheritable Class ThenToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Then"
        End Get
    End Property

    Public Overrides Function IsThenToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
End Class
