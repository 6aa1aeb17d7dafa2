''' <summary>
''' Handler for VB error BC30009, taking VBCompilerErrorMissingAssembly's behaviour unchanged apart
''' from the number that keys it.
''' </summary>
Public Class CompilerErrorBC30009
Inherits VBCompilerErrorMissingAssembly

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "BC30009"
    End Function

End Class
