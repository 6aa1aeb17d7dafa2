' Wraps VB warning BC40003 through the VBCompilerWarning base class, which receives the compiler
' error and project; ErrorNumber gives the code.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorBC40003
    Inherits VBCompilerWarning
    'Ignore

    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC40003"
    End Function

End Class
