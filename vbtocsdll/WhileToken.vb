''' <summary>
''' Keyword token for While. A line continues implicitly after it, except when it follows End,
''' Continue or Exit, as in End While, Continue While and Exit While.
''' </summary>
Public NotInheritable Class WhileToken
    Inherits KeywordToken

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Dim prev As Token = PrevLogicalToken()
        If prev IsNot Nothing AndAlso _
        (prev.IsEndToken OrElse _
         prev.IsContinueToken OrElse _
         prev.IsExitToken) Then
            Return False
        End If
        Return True
    End Function

    Public Overrides Function IsWhileToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "While"
        End Get
    End Property

End Class
