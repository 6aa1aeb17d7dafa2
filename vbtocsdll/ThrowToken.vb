''' <summary>
''' Represents the Throw keyword token, identified by its keyword text and by IsThrowToken.
''' </summary>
Public NotInheritable Class ThrowToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Throw"
        End Get
    End Property

    Public Overrides Function IsThrowToken() As Boolean
        Return True
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
End Class
