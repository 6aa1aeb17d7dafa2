''' <summary>
''' Repairs a C# line flagged with CS1615 by deleting a misplaced ref keyword at the error column
''' and setting Fixed. Lines without that pattern get the base class repair.
''' </summary>
Public NotInheritable Class CompilerErrorCS1615
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim t As String = LineAfterColumn()
        Dim c As String = LineBeforeColumn()

        ' Drops the 4 characters "ref " before the column.
        If c Like "*ref " Then
            Dim r As String = Left(c, c.Length - 4) & t
            Fixed = True
            Return r

        ElseIf t Like ": ref *" Then
            ' Mid(t, 7) keeps what follows the six characters ": ref ", so ": ref x)" becomes ":
            ' x)".
            Dim r As String = c & ": " & Mid(t, 7)
            Fixed = True
            Return r

        Else
            Return MyBase.FixLine()

        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1615"
    End Function

End Class
