' Ties C# error CS0538 to this class. FixLine returns the base FixLine result without rewriting
' the line, and Name returns the word at index 0 of the error text.
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS0538
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        Return MyBase.FixLine
    End Function
    Private Function Name()
        Return ErrorTextWord(0)
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS0538"
    End Function
End Class
