''' <summary>
''' Assignment token for the compound *= operator; it overrides only its type check and its keyword
''' text.
''' </summary>
Public NotInheritable Class MultiplicationEqualsToken
    Inherits AssignmentToken

#Region "Class Model Behavior"
    Public Overrides Function IsMultiplicationEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "*="
        End Get
    End Property
#End Region

End Class
