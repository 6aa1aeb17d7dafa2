''' <summary>
''' Compound addition assignment; VB and C# both spell it +=.
''' </summary>
Public NotInheritable Class AdditionEqualsToken
    Inherits AssignmentToken
    Public Overrides Function IsAdditionEqualsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "+="
        End Get
    End Property
End Class
