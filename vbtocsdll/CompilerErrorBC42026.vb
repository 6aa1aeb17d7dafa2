' Represents VB warning BC42026 with base-warning behaviour only; the constructors forward to
' VBCompilerWarning, and ErrorNumber gives the code.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorBC42026
    Inherits VBCompilerWarning


    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC42026"
    End Function

End Class
