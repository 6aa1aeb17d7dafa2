''' <summary>
''' Repairs CS1533 by deleting every ".Invoke" on the line, not only the one at the column, and
''' adding an Invoke_removed note. The error is marked fixed even when the line held no ".Invoke".
''' </summary>
Public NotInheritable Class CompilerErrorCS1533
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim fixedLine As String

        fixedLine = Replace(LineText(), ".Invoke", "")

        Fixed = True

        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Invoke_removed)

        Return fixedLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1533"
    End Function
End Class
