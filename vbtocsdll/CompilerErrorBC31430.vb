''' <summary>
''' Ties code BC31430 to VBCompilerError; only ErrorNumber is overridden, so every other behaviour
''' is inherited unchanged.
''' </summary>
Public Class CompilerErrorBC31430
    Inherits VBCompilerError

    Public Overrides Function ErrorNumber() As String
        Return "BC31430"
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
