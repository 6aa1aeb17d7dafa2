''' <summary>
''' Repairs a C# CS0839 missing-argument error at the error column. If only commas and blanks come
''' before the next right parenthesis, they are dropped; otherwise Type.Missing is inserted at the
''' column. Both branches set Fixed.
''' </summary>
Public NotInheritable Class CompilerErrorCS0839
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

        Dim parenLocation As Integer = ModMain.SearchTargetLineFor(s, RIGHT_PAREN, 1)
        ' For s = , , ) the prefix , , is empty once the commas and blanks are removed, so the
        ' line becomes front + ).
        If parenLocation > 1 AndAlso Replace(Left(s, parenLocation - 1), comma, "").Trim.Length = 0 Then
            Fixed = True
            Return front + Mid(s, parenLocation)
        Else
            Dim newS As String = front + " Type.Missing" + s
            Fixed = True
            Return newS
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0839"
    End Function

End Class
