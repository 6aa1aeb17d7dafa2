''' <summary>
''' Keyword token for Visual Basic Continue, identified through IsContinueToken returning True.
''' </summary>
Public NotInheritable Class ContinueToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsContinueToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Continue"
        End Get
    End Property

End Class
