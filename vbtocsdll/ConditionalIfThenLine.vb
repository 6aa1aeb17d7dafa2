''' <summary>
''' Represents a #If ... Then line. Match accepts lines that start with #If and end with Then, Parse
''' takes the tokens between them as the condition, and ToTargetLanguage emits #if with the
''' converted condition. When the project reports IsVS2008OrGreater, a condition that converts to
''' _MyType != "Empty" becomes #if _MyType, and such conditions are not reported as problems. Other
''' conditions made of more than names, boolean operators and comparisons are flagged as complex.
''' </summary>
Public NotInheritable Class ConditionalIfThenLine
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
    Public Overrides Function IsConditionalIfThenLine() As Boolean
        Return True
    End Function
    Public Property Expression() As ConstantLogicalTokenCollection

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing
        If LogicalTokenCount() < 2 Then Return False
        Dim t As Token = LastLogicalToken()
        If IsNothing(t) Then Return False
        ' When Then ends the line, the condition stops one token before it; otherwise it runs
        ' through the last token.
        If t.IsThenToken() Then
            Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken().LogicalLineIndex, t.LogicalLineIndex - 1)
        Else
            Expression = New ConstantLogicalTokenCollection(Tokens, SecondLogicalToken().LogicalLineIndex, t.LogicalLineIndex)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Both tests are needed: a #If line that does not end with Then is not matched here.
    ''' </summary>
    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 2 Then Return False
            Dim t As Token = u.LastLogicalToken()
            If IsNothing(t) Then Return False
            If u.FirstLogicalToken().IsPoundIfToken() Then
                If t.IsThenToken() Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns False, so no brace is placed after this line, since a C# #if opens no brace block.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' The converted condition must equal the text _MyType != "Empty" exactly; any other text
        ' falls to the general #if form.
        If Not IsNothing(currentProject) AndAlso
           currentProject.IsVS2008OrGreater() AndAlso
           Expression.ToTargetLanguage() = "_MyType != ""Empty""" Then
            Return "#if _MyType"
        End If
        Return "#if " & Expression.ToTargetLanguage("")
    End Function

    Public Function IsComplexConditional() As Boolean
        Return Expression.IsComplexConditional()
    End Function

    ''' <summary>
    ''' The early return skips both the base checks and the complex-condition check. The "_MyType"
    ''' case covers conditions that ConstantLogicalTokenCollection reduces to the bare name, such as
    ''' _MyType = "WindowsForms".
    ''' </summary>
    Public Overrides Sub InsertVBCodeProblems()
        If Not IsNothing(currentProject) AndAlso
           currentProject.IsVS2008OrGreater() AndAlso
           (Expression.ToTargetLanguage() = "_MyType != ""Empty""" OrElse
            Expression.ToTargetLanguage() = "_MyType") Then
            ' VB's _MyType <> "Empty" translates to #if _MyType in C#
            Return
        End If

        MyBase.InsertVBCodeProblems()
        If IsComplexConditional() Then
            InsertLineProblem(Me, ProblemTypes.Complex_Conditional_If, "")
        End If
    End Sub
    Public Overrides Function TargetLineType() As TargetLineType
        Return TargetLineType.CONDITIONAL_COMPILATION
    End Function

End Class
