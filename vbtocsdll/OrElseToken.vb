''' <summary>
''' Keyword token for VB OrElse, a logical and not bitwise operator. It always converts to the
''' short-circuit "||", unlike OrToken, whose output depends on context.
''' </summary>
Public NotInheritable Class OrElseToken
    Inherits LogicalToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOrElseToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsBitwiseOperator() As Boolean
        Return False
    End Function

    Public Overrides Function IsLogicalOperator() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "OrElse"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "||"
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        ' Returns the same precedence value as OrToken, so Or and OrElse bind equally.
        Return 12
    End Function

End Class
