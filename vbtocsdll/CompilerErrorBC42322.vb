Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

''' <summary>
''' Overrides only ErrorNumber; badly formed XML comments get the VBCompilerWarning defaults, with
''' no repair here.
''' </summary>
Public Class CompilerErrorBC42322
    Inherits VBCompilerWarning
    'BC42322 error in XML comment: XML comment has badly formed XML -- Whitespace is not allowed at this location.
    'Ignore- maybe converting them will work


    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC42322"
    End Function

End Class
