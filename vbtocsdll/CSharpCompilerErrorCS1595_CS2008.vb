''' <summary>
''' Two error handlers, for CS1595 and CS2008, that each report their code through ErrorNumber and
''' return True from ShouldIgnore. Neither one overrides FixLine, and both constructors just pass
''' the compiler error and project on to CSharpCompilerError.
''' </summary>
Public Class CompilerErrorCS1595
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1595"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function
End Class

Public Class CompilerErrorCS2008
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS2008"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        Return True
    End Function
End Class
