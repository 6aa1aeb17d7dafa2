''' <summary>
''' Repairs CS0673 by rewriting typeof of Void, in any of the four listed spellings, to typeof(void)
''' on the whole line text.
''' </summary>
Public Class CompilerErrorCS0673
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim qualifiedNames() As String = {"typeof(@Void)", "typeof(System.Void)", "typeof(global::System.Void)", "typeof(Void)"}
        Dim line As String = LineText.Trim

        For Each qualifiedName As String In qualifiedNames
            ' Each spelling is checked in turn against the already rewritten line. Fixed is set
            ' even when no spelling matched.
            If SearchTargetLineFor(line, qualifiedName) > 0 Then
                line = TargetLineReplace(line, qualifiedName, "typeof(void)", 0)
            End If
        Next

        Fixed = True
        Return line
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0673"
    End Function

End Class
