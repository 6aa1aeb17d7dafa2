Public Class CompilerErrorBC31072
    Inherits VBCompilerError

    ''' <summary>
    ''' This error is never reported. ShouldIgnore is not overridden, so ignoring still follows
    ''' VBCompilerError.
    ''' </summary>
    Public Overrides Function ShouldReport() As Boolean
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC31072"
    End Function

    ''' <summary>
    ''' Create a new instance of this object.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Create a new instance and set some properties
    ''' </summary>
    ''' <param name="ce"></param>
    ''' <param name="project"></param>
    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

End Class
