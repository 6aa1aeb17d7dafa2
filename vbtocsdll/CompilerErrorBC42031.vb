Option Strict Off
Option Explicit On
Imports System.CodeDom.Compiler

''' <summary>
''' Nothing besides ErrorNumber is overridden, so calls named in this warning get the
''' VBCompilerWarning defaults.
''' </summary>
Public Class CompilerErrorBC42031
    Inherits VBCompilerWarning
    'BC42031: X members depend on conditional method 'WriteLn' and will not always be called.
    'Example:
    '           Line: 742
    '           Token: IdToken
    '           Code: Call WriteLn("ShowColor: " & Itm(Index).Text)


    Public Sub New()
    End Sub

    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC42031"
    End Function


End Class
