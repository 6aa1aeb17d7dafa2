''' <summary>
''' Operator token for Mod, written out as the C# % operator, with precedence 5, the value compared
''' against other operators' values such as 3 for multiplication.
''' </summary>
Public NotInheritable Class ModulusToken
    Inherits MathematicalOperatorToken
#Region "Class Model Behavior"
    Public Overrides Function IsModulusToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Mod"
        End Get
    End Property
#End Region

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "%"
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        Return 5
    End Function

End Class
