''' <summary>
''' Repairs CS1523 by inserting "case " at the error column and recording a Case_added conversion
''' note; every call marks the error fixed without checking what the line holds.
''' </summary>
Public NotInheritable Class CompilerErrorCS1523
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Case_added)
        Return LineBeforeColumn() & "case " & LineAfterColumn()
    End Function

    Private Function Term() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1523"
    End Function
End Class
