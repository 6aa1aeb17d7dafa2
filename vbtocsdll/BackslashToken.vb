''' <summary>
''' Mathematical operator token for the backslash keyword, rendered as a forward slash and ranked at
''' operator precedence 4.
''' </summary>
Public NotInheritable Class BackslashToken
    Inherits MathematicalOperatorToken

    Public Overrides Function IsBackslashToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "\"
        End Get
    End Property

#Region "Convert"
    ''' <summary>
    ''' The qualifier is ignored, so the output is always the single character "/".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "/"
    End Function
#End Region

#Region "Compare"
    Public Overrides Function OperatorPrecedence() As Integer
        Return 4
    End Function
#End Region

End Class
