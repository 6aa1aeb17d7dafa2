''' <summary>
''' Handler for VB error BC30007, taking VBCompilerErrorMissingAssembly's behaviour unchanged apart
''' from the number that keys it.
''' </summary>
Public Class CompilerErrorBC30007
Inherits VBCompilerErrorMissingAssembly

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30007"
    End Function

End Class
