''' <summary>
''' Repairs a missing-character error using the expected character, which is word 2 of the error
''' text. If "]" is expected and the text before the column ends in "[]", that pair becomes "()". If
''' only ";" follows the column, the expected character is inserted before it. Any other case falls
''' back to the base fix.
''' </summary>
Public NotInheritable Class CompilerErrorCS1003
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        If Len(before) >= 2 AndAlso CharExpected() = "]" AndAlso Strings.Right(before, 2) = "[]" Then
            Fixed = True
            Return Strings.Left(before, before.Length - 2) & "()" & LineAfterColumn()
        End If

        If LineAfterColumn() = ";" Then
            Fixed = True
            Return before & CharExpected() & LineAfterColumn()
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Public Function CharExpected() As String
        Return ErrorTextWord(2)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1003"
    End Function

End Class
