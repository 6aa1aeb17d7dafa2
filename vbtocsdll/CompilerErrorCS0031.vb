''' <summary>
''' Rewrites a line reported as error CS0031 by splicing a bool-compatible replacement between the
''' text before the error column and the text after the expression.
''' </summary>
Public Class CompilerErrorCS0031
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        Dim expression As String = ExpressionStartingAt(after)
        ' Only bool targets are handled. A literal 0 becomes false, and anything else is wrapped,
        ' so "5" becomes "System.Convert.ToBoolean(5)".
        If expression = "0" AndAlso TypeName() = "bool" Then
            ' Mid is 1-based, so Mid(after, Length + 1) keeps what follows the expression: for
            ' after "0);" it yields ");".
            Dim fix As String = before & "false" & Mid(after, expression.Length + 1)
            Fixed = True
            Return fix
        ElseIf TypeName() = "bool" Then
            Dim fix As String = before & "System.Convert.ToBoolean(" & expression & ")" & Mid(after, expression.Length + 1)
            Fixed = True
            Return fix
        End If
        ' Non-bool targets fall through to the base fix.
        Return MyBase.FixLine()
    End Function
    Private Function Value() As String
        Return ErrorTextWord(2)
    End Function
    Private Function TypeName() As String
        ' The target type is word 8 of the error text.
        Return ErrorTextWord(8)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0031"
    End Function
End Class
