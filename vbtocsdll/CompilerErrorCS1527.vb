''' <summary>
''' Repairs CS1527 by stripping a leading access modifier from the trimmed line, so its indentation
''' is not kept. Lines without one of the listed modifiers go to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS1527
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        ' "protected internal" must be tried before "protected", which would also match it and
        ' leave "internal" behind.
        Dim searchStrings() As String = {"private", "protected internal", "protected"}

        Dim fullLine As String

        fullLine = LineText().Trim()
        For Each searchString As String In searchStrings
            If fullLine Like searchString & " *" Then
                fullLine = Mid(fullLine, searchString.Length + 2)
                Fixed = True
                Return fullLine
            End If
        Next
        Return MyBase.FixLine()
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1527"
    End Function

End Class
