''' <summary>
''' Represents the Await keyword and renders it as C# await. Match accepts it when the containing
''' routine line carries the Async modifier. Otherwise it walks back over earlier logical tokens,
''' looking for a Function, Sub or lambda token that has an Async token further left at balanced
''' parenthesis depth. This covers an Await inside an async lambda.
''' </summary>
Public Class AwaitToken
    Inherits KeywordToken
    Public Sub New()
    End Sub
    Public Overrides Function IsAwaitToken() As Boolean
        Return True
    End Function
    Public Shared Function Match(u As UndefinedToken) As Boolean
        If u.LogicalLine Is Nothing Then
            Return False
        End If
        Dim rla As RoutineLineAbstract
        rla = u.LogicalLine.ContainingRoutineLine
        If rla Is Nothing Then
            Return False
        End If
        If rla.Modifiers IsNot Nothing AndAlso rla.Modifiers.IsAsync Then
            Return True
        End If
        ' The count tracks depth while scanning leftward. A ) lowers it and a ( raises it, so a
        ' positive count means the scan has left the parentheses around the Await. In "Async
        ' Function() Await x", () nets to 0 and the match succeeds; in "Foo(Await x)", the ( makes
        ' it 1 and the result is False.
        Dim parenCount As Integer = 0
        Dim unfoundFunctionToken As Boolean = False
        Dim t As Token = u.PrevLogicalToken
        Do While t IsNot Nothing
            If t.IsRightParenToken Then
                parenCount -= 1
            ElseIf t.IsLeftParenToken Then
                parenCount += 1
                If parenCount > 0 Then
                    Return False
                End If
            ElseIf t.IsFunctionToken OrElse t.IsSubToken OrElse t.IsLambdaRoutineToken Then
                ' Once any routine token has been passed, an Async token found further left at
                ' depth 0 confirms the Await sits in an async routine.
                unfoundFunctionToken = True
            ElseIf t.IsAsyncToken Then
                If unfoundFunctionToken AndAlso parenCount = 0 Then
                    Return True
                End If
            End If
            t = t.PrevLogicalToken
        Loop
        Return False
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Await"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "await"
    End Function
End Class
