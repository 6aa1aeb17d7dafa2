''' <summary>
''' Handles C# error CS0723 by commenting out the offending line and marking the error fixed.
''' Helpers append a suffix, taken from the compiler error text, to each numeric term of a
''' comma-separated list.
''' </summary>
Public NotInheritable Class CompilerErrorCS0723
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    
    ''' <summary>
    ''' The line is commented out rather than rewritten, with a warning appended, so the static-type
    ''' declaration no longer reaches the compiler.
    ''' </summary>
    Public Overrides Function FixLine() As String
        FixLine = "// " + LineText() + " LorneRex Warning: Cannot declare a variable of a static type in C#"
        Fixed = True
    End Function
    
    Private Function AddSuffixesToList(s As String) As String
        Try
            ' Terms are split on commas and rejoined with ", ", so "1,2" becomes "1" plus the
            ' suffix, then ", ", then "2" plus the suffix.
            Dim terms() As String = Split(s, ",")
            Dim i As Integer

            For i = 0 To terms.Length - 1
                terms(i) = AddSuffixToTerm(terms(i))
            Next

            AddSuffixesToList = Join(terms, ", ")
        Catch ex As Exception
            HandleException(ex)
            ' On any failure the original list is returned unchanged.
            AddSuffixesToList = s
        End Try
    End Function

    Private Function AddSuffixToTerm(s As String) As String
        Try
            If Not IsNumeric(s) Then
                Return s
            End If
            If s.Length = 0 Then
                Return s
            End If
            ' Only numeric terms ending in a digit get the suffix, so "12" does and a term ending
            ' in another character is returned as is.
            If Not IsDigit(Right(s, 1)) Then
                Return s
            End If
            Return s + Suffix()
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try
    End Function

    Public Function Suffix() As String
        ' The suffix is the error message's word at index 13, as ErrorTextWord returns it.
        Return ErrorTextWord(13)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0723"
    End Function

End Class
