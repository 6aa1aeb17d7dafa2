''' <summary>
''' Repairs CS1526 by inserting "()" at the error column; an empty line is left unfixed and passed
''' to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS1526
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim line As String
        Dim rightOfColumn As String
        Dim fixedLine As String

        line = LineText()
        If line = "" Then
            Fixed = False
            Return MyBase.FixLine()
        End If

        rightOfColumn = Mid(line, Column())
        ' Example: column 12 of "x = new Foo;" gives "x = new Foo();".
        fixedLine = Left(line, Column() - 1) & "()" & rightOfColumn

        Fixed = True
        Return fixedLine
    End Function

    ''' <summary>
    ''' Takes the second space-separated word of the error text, drops its quotes, cuts at "(" and
    ''' keeps the last dotted part: "'N.C.Foo(int)'" gives "Foo".
    ''' </summary>
    Private Function MethodName() As String
        Dim line As String
        Dim pos As Integer
        Dim terms() As String

        line = Replace(Split(ErrorText())(1), "'", "")
        pos = InStr(line, "(")
        terms = Split(Left(line, pos - 1), ".")
        Return terms(UBound(terms))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1526"
    End Function
End Class
