''' <summary>
''' Represents a #ElseIf line. Parse captures the condition as a ConstantLogicalTokenCollection, and
''' the output is a C# #elif with the converted condition. A condition that uses tokens other than
''' names, boolean operators, literals, parentheses and comparisons is reported as a conversion
''' problem.
''' </summary>
Public NotInheritable Class ConditionalElseIfLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function
    Public Property Expression() As ConstantLogicalTokenCollection

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        If LogicalTokenCount() < 2 Then Return False
        Dim t As Token = LastLogicalToken()
        If IsNothing(t) Then Return False
        ' The condition always starts at the second token, just after #ElseIf; when the line ends
        ' with Then, the condition stops one token before it.
        If t.IsThenToken() Then
            Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken().LogicalLineIndex, t.LogicalLineIndex - 1)
        Else
            Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken().LogicalLineIndex, t.LogicalLineIndex)
        End If
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "#elif " & Expression.ToTargetLanguage("")
    End Function

    Public Function IsComplexConditional() As Boolean
        Return Expression.IsComplexConditional()
    End Function
    ''' <summary>
    ''' The base checks run first, and the complex-condition problem is added after them.
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()
        If IsComplexConditional() Then
            InsertLineProblem(Me, ProblemTypes.Complex_Conditional_ElseIf, "")
        End If
    End Sub

    Public Overrides Function TargetLineType() As TargetLineType
        Return TargetLineType.CONDITIONAL_COMPILATION
    End Function

End Class
