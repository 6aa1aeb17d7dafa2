''' <summary>
''' The VB Interface keyword token, which InterfaceLine.Match looks for when recognising interface
''' declarations.
''' </summary>
Public NotInheritable Class InterfaceToken
    Inherits KeywordToken

    Public Overrides Function IsInterfaceToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Interface"
        End Get
    End Property
End Class
