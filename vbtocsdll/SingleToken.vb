''' <summary>
''' Keyword token for Single; it only identifies itself through IsSingleToken and its keyword text.
''' </summary>
Public NotInheritable Class SingleToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsSingleToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Single"
        End Get
    End Property
End Class
