''' <summary>
''' Repairs CS0403 by swapping the expression at the error column for the default expression that
''' the compiler message suggests. DefaultExpression pulls that text from the message, and FixLine
''' splices it between the text before the column and whatever follows the old expression.
''' </summary>
Public Class CompilerErrorCS0403
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim a As String = LineAfterColumn().Trim
        ' If the trimmed rest is "x;" and its expression length is 1, Mid from position 2 keeps
        ' ";", so the result is the prefix, then the suggestion, then ";".
        Dim r As String = LineBeforeColumn() + DefaultExpression() + Mid$(a, ModCSharpParsing.ExpressionLength(a) + 1)
        Fixed = True
        Return r
    End Function

    Private Function DefaultExpression() As String
        ' given the error text: "The name 'test' does not exist in the current context; 
        '   Consider using 'test.default'"
        ' this function returns 'test.default'

        Dim words() As String = Split(ErrorText(), " ")
        ' The loop stops two words early so that words(i + 2) always exists; the quotes are
        ' stripped from that word.
        For i As Integer = 0 To words.Length - 3
            If words(i).ToUpper = "CONSIDER" AndAlso words(i + 1).ToUpper = "USING" Then
                Return Replace(words(i + 2), "'", "")
            End If
        Next

        ' Falls back to word 16 of the error text when no "Consider using" pair is found.
        ShouldntGetHere()
        Return ErrorTextWord(16)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0403"
    End Function

End Class
