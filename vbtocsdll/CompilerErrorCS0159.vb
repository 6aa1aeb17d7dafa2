''' <summary>
''' Handles CS0159, a goto whose label lies outside its scope, by commenting out the goto line with
''' an appended warning naming the label. It also records a Label_Outside_Scope_Of_GoTo conversion
''' note.
''' </summary>
Public Class CompilerErrorCS0159
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim s As String = "//" & LineText() & " LorneRex Warning: Goto could not be converted because " & Label() & " is outside the scope of the goto statement"
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Label_Outside_Scope_Of_GoTo)
        Return s
    End Function
    ''' <summary>
    ''' The label is the word at index 3 of the error text as ErrorTextWord splits it.
    ''' </summary>
    Private Function Label() As String
        Return ErrorTextWord(3)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0159"
    End Function
End Class
