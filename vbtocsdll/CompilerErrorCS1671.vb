' Handles CS1671 on attribute lines by returning the text after the error column, commented out.
' For any other line it returns the base FixLine result.
Imports System.CodeDom.Compiler

Public Class CompilerErrorCS1671
    Inherits CSharpCompilerError
    Public Sub New()

    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()
        If Me.LogicalLine IsNot Nothing AndAlso Me.LogicalLine.IsAttributeLine Then
            Fixed = True
            ' The text before the error column is dropped from the result rather than commented.
            Return "// " & after
        End If
        Return MyBase.FixLine
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS1671"
    End Function
End Class
