''' <summary>
''' Repairs a line reported as compiler error CS1001 by removing a stray "[" at the error column. It
''' handles two cases: an empty "[]" pair, or a "[" in front of a ".". Each repair sets Fixed before
''' returning the new line text, and any other line is handed to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS1001
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim afterLine As String = LineAfterColumn()
        ' Empty brackets "[]" around the column are removed, so "a[]" becomes "a".
        If Strings.Left(afterLine, 1) = "]" Then
            ' RTrim lets a "[" followed by spaces still match, and the spaces are dropped with it;
            ' for example, before "a[ " and after "]" give "a".
            Dim beforeLine As String = Strings.RTrim(LineBeforeColumn())
            If Strings.Right(beforeLine, 1) = "[" Then
                Dim fixedLine As String = Strings.Left(beforeLine, beforeLine.Length - 1) & Strings.Right(afterLine, afterLine.Length - 1)
                Fixed = True
                Return fixedLine
            End If
        End If

        ' A "[" just before a member access is dropped, so "a[.b" becomes "a.b".
        Dim before As String = LineBeforeColumn()
        If before.Length > 0 AndAlso Strings.Right(before, 1) = "[" AndAlso _
            afterLine.Length > 0 AndAlso Strings.Left(afterLine, 1) = "." Then
            Fixed = True
            Return Strings.Left(before, before.Length - 1) & afterLine
        End If

        ' No pattern matched, so the base class decides the result and the value of Fixed.
        Return MyBase.FixLine
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1001"
    End Function
End Class
