' Handles CS1715, an override whose type differs from the member it overrides, by replacing the
' type after override with the type at word index 4 of the error text.
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS1715
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        Fixed = True
        ' InStr gives the 1-based start of " override ", and adding 9 keeps that ten-character
        ' word with both spaces. From "public override int ", Left keeps "public override " (16
        ' characters), dropping "int ".
        Return Left(before, InStr(before, " override ") + 9) & Type2() & " " & after
    End Function
    Private Function Type1() As String
        Return Replace(ErrorTextWord(0), ":", "")
    End Function
    Private Function Type2() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1715"
    End Function
End Class
