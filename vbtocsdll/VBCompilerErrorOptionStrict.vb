' Base class for VB errors treated as Option Strict errors. ShouldReport returns False for any
' subclass that does not override it.
Option Strict Off
Option Explicit On

Public MustInherit Class VBCompilerErrorOptionStrict
    Inherits VBCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ShouldReport() As Boolean
        Return False
    End Function

End Class
