''' <summary>
''' Repairs a missing-")" error by looking at the text before the error column, and every branch
''' marks the line fixed. A trailing "ref ref " loses its last four characters, so one "ref " stays.
''' A trailing "&amp;)" becomes ")". Otherwise, if the character at the column is "]", it is
''' replaced by ")". In every other case ")" is inserted at the column.
''' </summary>
Public NotInheritable Class CompilerErrorCS1026
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim before As String = LineBeforeColumn()
        If before Like "*ref ref " Then
            Dim fixedLine As String = Strings.Left(before, before.Length - 4) & LineAfterColumn()
            Fixed = True
            Return fixedLine
        ElseIf before Like "*&)" Then
            Fixed = True
            Return Strings.Left(before, before.Length - 2) & ")" & LineAfterColumn()
        Else
            Dim line As String = LineText()
            If Mid(line, Column(), 1) = "]" Then
                Dim fixedLine As String = Strings.Left(line, Column() - 1) & ")" & Strings.Right(line, line.Length - Column)
                Fixed = True
                Return fixedLine
            Else
                Fixed = True
                Return LineBeforeColumn() & ")" & LineAfterColumn()
            End If
        End If
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1026"
    End Function
End Class
