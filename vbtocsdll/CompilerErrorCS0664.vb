''' <summary>
''' Fixes a C# double-literal error by adding the suffix taken from word 13 of the error text. It
''' takes the text from the error column up to the identifier length, or up to just before the first
''' "}" when the text before the column ends in "{". That span is split on commas, and each term is
''' handled on its own. If a term's last character is not numeric but the rest is, that last
''' character is dropped. A term that is then numeric and ends in a digit gets the suffix. With
''' suffix S, "1.5,2x" becomes "1.5S, 2S", and the terms are rejoined with ", ". The fixed line is
''' marked and a conversion note is added.
''' </summary>
Public NotInheritable Class CompilerErrorCS0664
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim line As String = LineAfterColumn()
        Dim beforeLine As String = LineBeforeColumn()

        Dim identifierLength As Integer = ModCSharpParsing.IdentifierLength(line)
        If beforeLine.Length > 0 AndAlso Strings.Right(beforeLine, 1) = "{" Then
            Dim endBrace As Integer = ModCommon.SearchTargetLineFor(line, "}")
            If endBrace > 0 Then
                identifierLength = endBrace - 1
            End If
        End If

        Dim termList As String = AddSuffixesToList(Strings.Left(line, identifierLength))

        Dim fixedLine As String = LineBeforeColumn() & termList & Mid(line, identifierLength + 1)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Suffix_added_to_double_literal)

        Return fixedLine
    End Function

    Private Function AddSuffixesToList(ByVal s As String) As String
        Try
            Dim terms() As String = Split(s, ",")
            For i As Integer = 0 To terms.Length - 1
                terms(i) = AddSuffixToTerm(terms(i))
            Next
            Return Join(terms, ", ")
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try
    End Function

    Private Function AddSuffixToTerm(ByVal s As String) As String
        Try
            If s.Length = 0 Then Return s
            If s.Length > 1 AndAlso IsNumeric(Strings.Left(s, s.Length - 1)) AndAlso Not IsNumeric(Strings.Right(s, 1)) Then
                s = Strings.Left(s, s.Length - 1)
            End If
            If Not IsNumeric(s) Then Return s
            If IsDigit(Strings.Right(s, 1)) Then
                Return s & Suffix()
            Else
                Return s
            End If
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try
    End Function

    Public Function Suffix() As String
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0664"
    End Function
End Class
