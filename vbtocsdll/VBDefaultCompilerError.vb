' A compiler error type that wraps a CodeDom CompilerError for a project and is marked as the
' default kind. It reports the placeholder number "BCXXXX", is never ignored, and has no logical
' line, so callers must handle a Nothing line.
Option Explicit On
Option Strict On

Public Class VBDefaultCompilerError
    Inherits VBCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.new(ce, project)
    End Sub


    Public Overrides Function IsDefaultCompilerError() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BCXXXX"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return False
    End Function

    Public Overrides Function LogicalLine() As LogicalLine
        Return Nothing
    End Function
End Class
