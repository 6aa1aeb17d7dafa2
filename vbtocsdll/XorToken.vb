''' <summary>
''' Token for the VB Xor operator. It reports itself as a bitwise operator, is written as C# "^",
''' and returns precedence 12 from OperatorPrecedence.
''' </summary>
Public NotInheritable Class XorToken
    Inherits LogicalToken

    Public Overrides Function IsXorToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsBitwiseOperator() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Xor"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "^"
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        Return 12
    End Function


End Class
