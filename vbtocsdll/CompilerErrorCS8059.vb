''' <summary>
''' Handles C# error CS8059 by calling the inherited line-splitting helpers and then returning the
''' base class's FixLine result unchanged.
''' </summary>
Public Class CompilerErrorCS8059
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String

        LineBeforeColumn()
        LineAfterColumn()
        Return MyBase.FixLine()

    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS8059"
    End Function
End Class
