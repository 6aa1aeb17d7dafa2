''' <summary>
''' Handler registered for VB error BC30113; apart from the number that keys it in ErrorClasses, it
''' keeps VBCompilerError's behaviour.
''' </summary>
Public Class CompilerErrorBC30113
Inherits VBCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30113"
    End Function

End Class
