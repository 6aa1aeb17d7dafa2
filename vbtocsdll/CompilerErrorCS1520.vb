''' <summary>
''' Repairs CS1520 by deleting the first "()" found after the error column while keeping everything
''' before the column; when SearchTargetLineFor reports 0 (no match), the line goes to the base
''' FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS1520
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim leftOfColumn As String
        Dim rightOfColumn As String
        Dim pos As Integer

        leftOfColumn = LineBeforeColumn()
        rightOfColumn = LineAfterColumn()

        pos = SearchTargetLineFor(rightOfColumn, "()")
        If pos = 0 Then
            Return MyBase.FixLine()
        Else
            Dim fixedLine As String

            ' Example: after-column text "Foo() {" with pos 4 gives "Foo" plus " {", so the line
            ' ends "Foo {".
            fixedLine = leftOfColumn & Left(rightOfColumn, pos - 1) & Mid(rightOfColumn, pos + 2)

            Fixed = True
            Return fixedLine
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1520"
    End Function
End Class
