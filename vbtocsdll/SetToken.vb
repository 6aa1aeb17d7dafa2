''' <summary>
''' Keyword token for Set; it only identifies itself through IsSetToken and its keyword text.
''' </summary>
Public NotInheritable Class SetToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsSetToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Set"
        End Get
    End Property
End Class
