' Handles CS1540 by replacing, after the error column, the type at word index 10 of the error text
' (with semicolons removed) by the type at word index 17.
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS1540
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim after As String = LineAfterColumn()
        ' Replace changes every occurrence after the column, not only the first. The text before
        ' the column is kept as it is.
        Dim fix As String = LineBeforeColumn() & Replace(after, Type1(), Type2())
        Fixed = True
        Return fix
    End Function
    Private Function MemberName() As String
        Return ErrorTextWord(4)
    End Function
    Private Function Type1() As String
        Return Replace(ErrorTextWord(10), ";", "")
    End Function
    Private Function Type2() As String
        Return ErrorTextWord(17)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1540"
    End Function
End Class
