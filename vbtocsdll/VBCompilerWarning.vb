''' <summary>
''' Abstract base for compiler warnings; both constructors just pass through to VBCompilerError.
''' </summary>
Public MustInherit Class VBCompilerWarning
    Inherits VBCompilerError

#Region "New"

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)

        MyBase.New(ce, project)

    End Sub

#End Region

End Class
