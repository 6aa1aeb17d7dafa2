''' <summary>
''' Handler for VB error BC30140; ShouldIgnore always returns True, so every error with this number
''' is ignored.
''' </summary>
Public Class CompilerErrorBC30140
Inherits VBCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "BC30140"
    End Function

End Class
