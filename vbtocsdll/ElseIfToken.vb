''' <summary>
''' Keyword token for the single-word ElseIf.
''' </summary>
Public NotInheritable Class ElseIfToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsElseIfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ElseIf"
        End Get
    End Property

End Class
