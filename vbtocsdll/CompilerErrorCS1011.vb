''' <summary>
''' Repairs a line reported as CS1011 by replacing an empty character literal at the error column
''' with a space literal, and otherwise defers to the base FixLine.
''' </summary>
Public Class CompilerErrorCS1011
    Inherits CSharpCompilerError

    Public Sub New()

    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        Dim after As String = LineAfterColumn()

        ' An empty character literal '' becomes a space ' '. Mid(after, 3) skips both quotes.
        If Strings.Left(after, 2) = "''" Then
            ' For example, before "c = " and after "'';" give "c = ' ';".
            Dim fixedLine As String = before & "' '" & Mid(after, 3)
            Fixed = True
            Return fixedLine
        Else
            Return MyBase.FixLine()
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1011"
    End Function
End Class
