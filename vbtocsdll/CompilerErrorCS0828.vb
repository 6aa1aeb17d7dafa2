''' <summary>
''' Repairs a C# CS0828 error, a method group assigned to an anonymous type property, when the error
''' text names a method group. A .Count without a following ( gets () after Count. Otherwise the
''' expression at the error column gets () unless a ( already follows it. Every other case goes to
''' the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0828
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim s As String = LineAfterColumn()
        Dim front As String = LineBeforeColumn()

        If ErrorTextWord(2) = "method" AndAlso ErrorTextWord(3) = "group" Then
            Dim countLocation As Integer = ModCommon.SearchTargetLineFor(s.ToUpper(), ".COUNT")
            If countLocation <> 0 AndAlso Not Mid(s, countLocation).ToUpper() Like ".COUNT(*" Then
                Dim newS As String = front + Left(s, countLocation + 5) + "()" + Mid(s, countLocation + 6)
                Fixed = True
                Return newS
            End If

            Dim expression As String = ExpressionStartingAt(s)
            ' If ExpressionStartingAt returns o.Name for s = o.Name, x }, the character at
            ' position 7 is a comma, so the result is front + o.Name() + , x }.
            If (expression.Length > 0 AndAlso Mid(s, expression.Length + 1, 1) <> "(") Then
                Dim newS As String = front + expression + "()" + Mid(s, expression.Length + 1)
                Fixed = True
                Return newS
            End If
        End If

        Return MyBase.FixLine()
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0828"
    End Function
End Class
