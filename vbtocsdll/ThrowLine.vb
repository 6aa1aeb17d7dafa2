''' <summary>
''' Represents a Throw statement. Parse keeps the tokens after the keyword as an exception
''' expression. ToTargetLanguage writes a bare rethrow when there is no expression, and otherwise
''' throws the converted expression in parentheses.
''' </summary>
Public NotInheritable Class ThrowLine
    Inherits NonAggregateLogicalLine

    Private m_Expression As ExceptionTokenCollection

    Public Property Expression() As ExceptionTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal value As ExceptionTokenCollection)
            m_Expression = value
        End Set
    End Property

    Public Overrides Function IsThrowLine() As Boolean
        Return True
    End Function

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        ' A lone Throw has one logical token, so Expression stays Nothing and the output is
        ' "throw;".
        If LogicalTokenCount() < 2 Then Return True

        Dim t As Token = LastLogicalToken()
        If IsNothing(t) Then Return False

        ' The expression runs from the second logical token through the last.
        Expression = New ExceptionTokenCollection(Tokens, SecondLogicalToken.LogicalLineIndex, t.LogicalLineIndex)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Expression Is Nothing Then
            Return "throw;"
        End If
        Return "throw (" & Expression.ToTargetLanguage & ");"
    End Function

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
End Class
