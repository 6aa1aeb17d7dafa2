Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

''' <summary>
''' Overrides only ErrorNumber; async methods lacking Await get the VBCompilerWarning defaults, with
''' no change here.
''' </summary>
Public Class CompilerErrorBC42356
    Inherits VBCompilerWarning
    'BC42356: This async method lacks 'Await' operators and so will run synchronously. Consider using the 'Await' operator to await non-blocking API calls, or 'Await Task.Run(...)' to do CPU-bound work on a background thread.
    'Ignore - Not worth consideration

    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC42356"
    End Function


End Class
