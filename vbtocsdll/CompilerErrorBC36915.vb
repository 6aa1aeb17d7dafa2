' Wraps VB compiler error BC36915, forwarding construction to the base class and identifying
' itself by code in ErrorNumber.
Option Strict Off
Option Explicit On

Public Class CompilerErrorBC36915
    Inherits VBCompilerError
    'Line: .Font = pRep.Font.Name

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC36915"
    End Function
End Class
