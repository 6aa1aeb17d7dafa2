' Represents VB compiler error BC32017, relying entirely on the base class for reporting and
' fixing, and exposing the code through ErrorNumber.
Option Strict Off
Option Explicit On

Public Class CompilerErrorBC32017
    Inherits VBCompilerError
    'Line: Function DefaultInstanceAlias() As String
    '		Return Global.DefaultInstanceAlias

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub


    Public Overrides Function ErrorNumber() As String
        Return "BC32017"
    End Function
End Class
