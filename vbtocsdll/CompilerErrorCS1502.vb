''' <summary>
''' Identifies compiler error CS1502 and reports it as one to ignore in every case, so the class
''' holds no line-fixing logic of its own.
''' </summary>
Public Class CompilerErrorCS1502
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function ErrorNumber() As String
        Return "CS1502"
    End Function

    Public Overrides Function ShouldIgnore() As Boolean
        'These should no longer occur.
        Return True
    End Function
End Class
