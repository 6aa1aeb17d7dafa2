' Repairs the source line reported by compiler error CS0236 and flags the error as handled.
Imports vbtocs.ModConversionNoteType

Public NotInheritable Class CompilerErrorCS0236
    Inherits CSharpCompilerError
    Public Sub New()
    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        ' Only the text from the error column onward goes through ChangeCase; the part before that
        ' column is kept unchanged.
        FixLine = LineBeforeColumn() & ChangeCase(LineAfterColumn())
        Fixed = True
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0236"
    End Function
End Class
