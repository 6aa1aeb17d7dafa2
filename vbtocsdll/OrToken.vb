''' <summary>
''' Keyword token for VB Or, which serves as both a bitwise and a logical operator and so converts
''' to "|" or "||" depending on context.
''' </summary>
Public NotInheritable Class OrToken
    Inherits LogicalToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOrToken() As Boolean
        Return True
    End Function


    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Or"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Checked in order: inside attributes, on lines where IsOperatorLine is true, and for
        ' bitwise uses, the output is "|". Only a remaining logical Or follows
        ' ConvertToShortCircuitBoolean.
        If IsInAttribute Then
            Return "|"
        End If
        If LogicalLine.IsOperatorLine() Then
            Return "|"
        End If
        If IsBitwiseOperator() Then
            Return "|"
        End If
        If ApplicationSettings.ConvertToShortCircuitBoolean Then
            Return "||"
        Else
            Return "|"
        End If
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        Return 12
    End Function

End Class
