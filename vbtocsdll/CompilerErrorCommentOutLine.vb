''' <summary>
''' Base for C# errors whose default fix is to comment out the failing line.
''' </summary>
Public MustInherit Class CompilerErrorCommentOutLine
    Inherits CSharpCompilerError
    
    ''' <summary>
    ''' Create a new instance and set some properties
    ''' </summary>
    ''' <param name="ce"></param>
    ''' <param name="project"></param>
    Protected Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Protected Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fix an error belonging to this class
    ''' This default can be overridden in a descendant class by command error class.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function FixLine() As String
        ' Prefixing the text with // keeps the line in the output but removes it from compilation,
        ' and the error counts as fixed.
        Fixed = True
        Return "//" & LineText()
    End Function

End Class
