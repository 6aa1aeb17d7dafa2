''' <summary>
''' Handles error CS0027 by deleting the four characters at the error column, keeping the rest of
''' the line, and recording a this_removed conversion note.
''' </summary>
Public NotInheritable Class CompilerErrorCS0027
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim afterLine As String
        afterLine = LineAfterColumn()
        ' Expects at least four characters from the column onward.
        Dim newLine As String = LineBeforeColumn() & Right(afterLine, afterLine.Length - 4)
        Fixed = True
        InsertConversionNote(ConversionNoteType.this_removed)
        Return newLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0027"
    End Function
End Class
