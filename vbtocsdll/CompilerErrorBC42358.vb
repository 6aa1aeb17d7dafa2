Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

''' <summary>
''' Only binds this warning code; calls that are not awaited get the VBCompilerWarning defaults.
''' </summary>
Public Class CompilerErrorBC42358
    Inherits VBCompilerWarning
    'BC42358: Because this call is not awaited, the current method continues to run before the call is completed.
    'Ignore

    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC42358"
    End Function


End Class
