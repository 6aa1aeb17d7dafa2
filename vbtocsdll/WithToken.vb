''' <summary>
''' Keyword token for With that emits nothing itself, since WithLine writes the declaration. A line
''' continues implicitly after it, except after End, as in End With.
''' </summary>
Public NotInheritable Class WithToken
    Inherits KeywordToken

    Public Overrides Function IsWithToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "With"
        End Get
    End Property

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        If PrevLogicalToken() IsNot Nothing AndAlso PrevLogicalToken.IsEndToken Then
            Return False
        End If
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
