' Repairs CS1525, an unexpected term at the error column, by trying fixes in order and returning
' at the first that applies. A bare "else" line or a ")" term goes to the base FixLine, and a
' doubled ");" is dropped. A C# reserved word gets an "@" prefix, and any other term's text is cut
' out of the line.
Imports System.Math

Public NotInheritable Class CompilerErrorCS1525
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

        If LineText().Trim() = "else" Then
            Return MyBase.FixLine()
        End If

        leftOfColumn = LineBeforeColumn()
        rightOfColumn = LineAfterColumn()

        ' A stray ");" after an already closed call: left "Foo();" and right ");" return just
        ' "Foo();".
        If Right(leftOfColumn, 2) = ");" AndAlso rightOfColumn = ");" Then
            Fixed = True
            Return leftOfColumn
        End If

        If Term() = ")" Then
            Return MyBase.FixLine()
        End If

        If Term() <> "else" AndAlso IsCSharpReservedWord(Term()) Then
            If leftOfColumn Like "*" & Term() Then
                Dim fixedLine As String

                ' Strips the word from the end of the left part and puts it back as "@word": left
                ' "int class" and right " = 1;" give "int @class = 1;". The IIf covers a left part
                ' that is only the word.
                fixedLine = CStr(IIf(leftOfColumn.Length = Term().Length, "", Left(leftOfColumn, leftOfColumn.Length - Term().Length))) & "@" & Term() & rightOfColumn

                Fixed = True
                Return fixedLine
            ElseIf rightOfColumn Like Term() & "*" Then
                Dim fixedLine As String

                fixedLine = leftOfColumn & "@" & Term() & rightOfColumn

                Fixed = True
                Return fixedLine
            End If
        End If

        Dim fullLine As String
        Dim fromColumn As String
        Dim termText As String

        fullLine = LineText()
        fromColumn = Mid(fullLine, Column())
        termText = Term()

        ' fromColumn starts at the 1-based column; if it is no longer than the term, nothing would
        ' remain after the cut, so the base handles it.
        If fromColumn.Length - termText.Length <= 0 Then
            Return MyBase.FixLine()
        Else
            Dim fixedLine As String
            Dim rightLine As String
            Dim beforeColumn As String

            beforeColumn = Left(fullLine, Column() - 1)

            ' An empty index pair loses its "[" too: "x = a[];" with the column on "]" becomes "x
            ' = a;".
            If Right(beforeColumn, 1) = "[" AndAlso Term() = "]" Then
                beforeColumn = Left(beforeColumn, beforeColumn.Length - 1)
            End If

            rightLine = Right(fromColumn, fromColumn.Length - termText.Length)
            ' A "." left right after the removed term is dropped as well.
            If Left(rightLine, 1) = "." Then rightLine = Mid(rightLine, 2)
            fixedLine = beforeColumn & rightLine

            Fixed = True
            Return fixedLine
        End If
    End Function

    Private Function Term() As String
        Return ErrorTextWord(3)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1525"
    End Function
End Class
