''' <summary>
''' Compound assignment token for -=, recognised through IsSubtractionEqualsToken and carrying -= as
''' its keyword.
''' </summary>
Public NotInheritable Class SubtractionEqualsToken
    Inherits AssignmentToken
    Public Overrides Function IsSubtractionEqualsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "-="
        End Get
    End Property
End Class
