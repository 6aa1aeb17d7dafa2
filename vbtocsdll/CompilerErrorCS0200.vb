''' <summary>
''' Handles C# compiler error CS0200 by calling the inherited LineBeforeColumn and LineAfterColumn
''' helpers, then returning Nothing from FixLine instead of a replacement line.
''' </summary>
Public Class CompilerErrorCS0200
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
        Dim fcode As String = Nothing
        Return fcode
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0200"
    End Function
End Class
