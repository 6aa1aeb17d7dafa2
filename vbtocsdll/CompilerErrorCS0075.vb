''' <summary>
''' Wraps the value that follows a cast's closing paren in parentheses and records a
''' Negative_value_enclosed_in_parenthesis note. Example: l = "int)-1;" gives i = 4; if
''' ExpressionStartingAt returns "-1", the line becomes the prefix followed by "int) (-1);".
''' </summary>
Public NotInheritable Class CompilerErrorCS0075
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim l As String = LineAfterColumn()
        ' Without a ")" after the column there is no cast to split at, so the base handling is
        ' used.
        Dim i As Integer = InStr(l, ")")
        If i = 0 Then
            FixLine = MyBase.FixLine()
            Exit Function
        End If
        Dim s As String
        s = ExpressionStartingAt(Mid(l, i + 1))
        ' The tail is cut using the length of the untrimmed expression, so spaces around s are
        ' dropped rather than repeated.
        FixLine = LineBeforeColumn() & Left(l, i) & " (" & Trim(s) & ")" & Right(l, l.Length - i - s.Length)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Negative_value_enclosed_in_parenthesis)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0075"
    End Function
End Class
