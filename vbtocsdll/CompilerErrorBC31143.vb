' Wraps VB compiler error BC31143 with base-class behaviour only; ErrorNumber is the single
' override and returns the code.
Option Strict Off
Option Explicit On

Public Class CompilerErrorBC31143
    Inherits VBCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC31143"
    End Function
End Class
