''' <summary>
''' Repairs a C# CS0746 invalid anonymous type member error by giving the member an explicit name.
''' FixLine measures the expression at the error column, takes its last member name through
''' FindName, and writes that name plus " = " in front of the expression.
''' </summary>
Public NotInheritable Class CompilerErrorCS0746
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim s As String = LineAfterColumn()

        Dim length As Integer = ExpressionLength(s)
        ' For a.b(x).c the argument list is skipped, which leaves a.b.c, so c is returned and the
        ' line becomes front + c = a.b(x).c.
        Dim propertyName As String = FindName(Left(s, length))
        ' An empty name, or one that contains a space, cannot be used as a member name, so Fixed
        ' is cleared and the base class handles the line.
        If propertyName.Contains(" ") OrElse propertyName.Length = 0 Then
            Fixed = False
            Return MyBase.FixLine()
        End If

        Dim front As String = LineBeforeColumn() + propertyName + " = " + s
        Fixed = True

        Return front
    End Function

    Private Function FindName(s As String) As String
        Dim newS As String = ""

        Dim s2 As String = RemoveOutsideParenthesis(s)
        For i As Integer = 0 To s2.Length - 1
            Dim c As Char = s2.Chars(i)
            If c = "("c Then
                ' Setting i to the matching right parenthesis lets Next step past it, so nothing
                ' inside the parentheses is copied.
                i = FindMatchingRightParen(s2, i)
            Else
                newS += c.ToString
            End If
        Next 'i

        Dim parts() As String = Split(newS, ".")
        Return parts(UBound(parts))
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0746"
    End Function
End Class
