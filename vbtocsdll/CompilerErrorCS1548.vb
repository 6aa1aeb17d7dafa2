''' <summary>
''' Handles CS1548 only by reporting its code and returning True from ShouldIgnore; it has no
''' FixLine of its own, and both constructors forward to CSharpCompilerError.
''' </summary>
Public Class CompilerErrorCS1548
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1548"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function
End Class
