Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

''' <summary>
''' Overrides only ErrorNumber; reporting and fixing of this currency warning follow the
''' VBCompilerWarning defaults.
''' </summary>
Public Class CompilerErrorBC42355
    Inherits VBCompilerWarning
    'BC42355: Latent support for US-only Currency formatting has been deprecated.  Please use the CurrentCulture property on System.Threading.Thread.CurrentThread to specify the culture that is currently in use instead.
    'Ignore

    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC42355"
    End Function


End Class
