''' <summary>
''' Keyword token for Const; ConstantDeclarationLine.Match uses its IsConstToken result to recognise
''' Const lines.
''' </summary>
Public NotInheritable Class ConstToken
    Inherits KeywordToken

    Public Overrides Function IsConstToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Const"
        End Get
    End Property
End Class
