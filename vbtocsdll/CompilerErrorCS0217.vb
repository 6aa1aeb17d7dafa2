' Handles CS0217 by turning each short-circuit || after the error column into a non-short-circuit
' |, keeping the text before the column as it is.
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS0217
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        ' Only occurrences with a space on each side are replaced, so "a||b" is left alone.
        Dim ret As String = before & Replace(after, " || ", " | ")
        Fixed = True
        Return ret
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0217"
    End Function
End Class
