''' <summary>
''' Marks CS1717 as an error to ignore rather than repair.
''' </summary>
Public Class CompilerErrorCS1717
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1717"
    End Function

End Class
