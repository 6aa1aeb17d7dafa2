Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

''' <summary>
''' Only binds this error code; reporting and fixing follow the VBCompilerError defaults.
''' </summary>
Public Class CompilerErrorBC30269
    Inherits VBCompilerError
    'resume without error
    'Line: On Error GoTo SomeLabel (usually the error handler)

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC30269"
    End Function
End Class
