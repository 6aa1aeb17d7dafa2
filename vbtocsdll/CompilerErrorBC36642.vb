' Represents BC36642 as an Option Strict error, so it inherits ShouldReport returning False from
' that base class.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorBC36642
    Inherits VBCompilerErrorOptionStrict


    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC36642"
    End Function

End Class
