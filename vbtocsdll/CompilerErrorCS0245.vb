Imports vbtocs.ModConversionNoteType

Public NotInheritable Class CompilerErrorCS0245
    Inherits CompilerErrorCommentOutLine
    Public Sub New()
    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS0245"
        'The Destructor() method cannot be explicitly called.Use GC.SuppressFinalize to request that the runtime not call the specified destructor.
    End Function
    Public Overrides Function FixLine() As String
        ' Adds the destructor-call conversion note, then lets the base class comment out the line,
        ' so each commented-out call carries an explanation.
        InsertConversionNote(ConversionNoteType.Destuctor_call_commented_out)
        Return MyBase.FixLine()
    End Function
End Class
