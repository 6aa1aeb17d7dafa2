''' <summary>
''' Turns everything from the error column onward into a C# comment by splitting the line there and
''' inserting " // ". The line is always marked fixed. An exception falls back to the base fix.
''' </summary>
Public Class CompilerErrorCS1025
    Inherits CSharpCompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Try
            Dim before As String = LineBeforeColumn()
            Dim after As String = LineAfterColumn()
            Fixed = True
            Return before & " // " & after
        Catch ex As Exception
            HandleException(ex)
            Return MyBase.FixLine()
        End Try
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1025"
    End Function
End Class
