''' <summary>
''' Rewrites a line where null is given to a type that cannot hold it, putting in the value
''' DefaultValueForType returns for the type named in the error text. A cast or call leading up to
''' the value is first moved into the prefix, so that only the null literal is replaced.
''' </summary>
Public NotInheritable Class CompilerErrorCS0037
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim defaultValue As String = DefaultValueForType(TypeName(), VBFile, Nothing)
        Dim l As String = LineAfterColumn()
        Dim beforeColumn As String = LineBeforeColumn()

        ' A leading parenthesized group, such as a cast, is moved whole into the prefix.
        If Left(l, 1) = "(" Then
            Dim index As Integer = FindMatchingRightParen(l, 0)
            If index > 0 Then
                beforeColumn &= Left(l, index + 1)
                l = Mid(l, index + 2).Trim
            End If
        ElseIf beforeColumn.Length > 0 AndAlso Right(beforeColumn, 1) = "(" AndAlso Left(l, 4) <> "null" Then
            Dim i2 As Integer = ModMain.SearchTargetLineFor(l, ")", 1)
            If i2 > 0 Then
                beforeColumn &= Left(l, i2 + 1)
                l = Mid(l, i2 + 2).Trim
            End If
        End If

        ' When the default is itself "null", the first four characters of l, assumed to be the
        ' literal, become " 0".
        If defaultValue = "null" Then
            Dim newLine As String = beforeColumn.Trim() & " 0" & Right(l, l.Length - 4)
            Fixed = True
            Return newLine
        Else
            ' Otherwise the first "null" is replaced: for l = "null;" and default "0", i is 1,
            ' firstPart is empty, and the result is the prefix followed by " 0;".
            Dim i As Integer = InStr(l, "null")
            Dim firstPart As String = ""

            If i > 1 Then
                firstPart = Left(l, i - 1)
            End If
            Dim newLine As String = beforeColumn & firstPart.TrimEnd & " " & defaultValue & Mid(l, i + 4)
            Fixed = True
            Return newLine
        End If

    End Function

    ''' <summary>
    ''' The type name is word 4 of the error text.
    ''' </summary>
    Private Function TypeName() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0037"
    End Function
End Class
