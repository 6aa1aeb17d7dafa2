' Represents compiler error BC2009 in the error pipeline, and ShouldReport returns False so the
' base class sees it as not to be reported.
Option Strict Off
Option Explicit On

Public Class CompilerErrorBC2009
    Inherits VBCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldReport() As Boolean
        Return False
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC2009"
    End Function
End Class
