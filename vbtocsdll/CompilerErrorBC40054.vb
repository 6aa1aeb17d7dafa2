' Wraps VB warning BC40054 about members that are not CLS-compliant, relying on VBCompilerWarning
' and reporting its code through ErrorNumber.
Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

Public Class CompilerErrorBC40054
    Inherits VBCompilerWarning

    'BC40054: Type of member 'SCBOX' is not CLS-compliant.
    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC40054"
    End Function


End Class
