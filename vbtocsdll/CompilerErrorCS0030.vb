''' <summary>
''' Rewrites a C# line that fails with compiler error CS0030 so that it converts the value
''' explicitly instead of using a plain cast. FixLine splits the line at the error column into
''' LineBeforeColumn and LineAfterColumn. TypeFrom and TypeTo read the source and target types from
''' words of the error text. FixLine then tries these rewrites in order: add missing call
''' parentheses, swap a foreach variable type, parse a string into an enum, shorten the cast with
''' FixCast, wrap the operand in a System.Convert call, or route it through object. A successful
''' rewrite sets Fixed and most also add a forced-conversion note; shapes that match none of these
''' fall back to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0030
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim l As String = LineAfterColumn()
        Dim newLine As String
        Dim pos As Integer
        Dim keyword As String
        Dim replacementString As String

        If Not CurrentProject Is Nothing Then
            ' Under Roslyn with a VS2015 or later project, a method source whose text contains
            ' "Clone" but not "Clone(" is treated as a method group that lacks its call
            ' parentheses.
            If CurrentProject.IsVS2015OrGreater AndAlso TypeFrom() = "method" Then
                If ApplicationSettings.UseRoslyn Then
                    Dim i As Integer

                    i = ModCommon.SearchTargetLineFor(l, "Clone")

                    Dim i2 As Integer = ModCommon.SearchTargetLineFor(l, "Clone(")
                    If i > 0 AndAlso i2 = 0 Then
                        ' The position from SearchTargetLineFor is used as 1-based: for l =
                        ' "Clone;" i is 1, part1 ends with "Clone", part2 is ";", and the line
                        ' ends "Clone();".
                        Dim part1 As String = LineBeforeColumn() & Left(l, i + Len("Clone") - 1)
                        Dim part2 As String = Mid(l, i + Len("Clone"))
                        newLine = part1 & "()" & part2

                        Fixed = True

                        FixLine = newLine
                        Return FixLine
                    End If
                End If
            End If
        End If

        ' A foreach loop whose variable is declared with the target type gets the source type
        ' instead, so the loop no longer needs the conversion.
        If StripWhitespace(LineText) Like "foreach (" & TypeTo() & "*" Then
            newLine = Replace(LineText, "foreach (" & TypeTo(), "foreach (" & TypeFrom())
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
            Return newLine
        End If

        Dim beforeColumn As String = LineBeforeColumn()
        ' The next step drops the last character of the prefix, so it needs at least one; with an
        ' empty prefix the base handling is used.
        If beforeColumn.Length = 0 Then
            ShouldntGetHere()
            Return MyBase.FixLine
        Else
            ' Drops the "(" that comes before a cast of the form "Type)" in l, so the rewritten
            ' expression takes the place of the whole cast.
            newLine = Left(beforeColumn, beforeColumn.Length - 1)
        End If
        ' Pointer and array casts end in "*)" or "[])". Those characters and the one after them
        ' are cut from l, and a longer piece is cut from the prefix.
        If Left(l, 2) = "*)" Then
            l = Right(l, l.Length - 3)
            newLine = Left(beforeColumn, beforeColumn.Length - 4)
        ElseIf Left(l, 3) = "[])" Then
            l = Right(l, l.Length - 4)
            newLine = Left(beforeColumn, beforeColumn.Length - 5)
        End If

        ' A string source converted to an enum is rewritten as that enum cast applied to
        ' int.Parse. This applies only when TypeTo ends with the enum token and the trimmed text
        ' ends with ";".
        If IsStringType(TypeFrom()) Then
            If Left(l, 1) = "(" Then
                Dim otherParenPos As Integer = FindMatchingRightParen(l, 0)
                If otherParenPos = -1 Then
                Else
                    Dim targetToken As String = Mid(l, 2, otherParenPos - 1)

                    Dim id = IdentifierReferenceTokenDefinitionFor(targetToken)

                    If Not id Is Nothing Then
                        If id.IsEnumNameToken Then
                            If TypeTo() Like "*" & targetToken AndAlso l.Trim Like "*;" Then
                                ' For l = "(Color) s;" the matching ")" is at zero-based index 6
                                ' and targetToken is "Color", so the line becomes the prefix
                                ' followed by "(Color) int.Parse(s);".
                                newLine = beforeColumn & Left(l, otherParenPos + 1) & " int.Parse(" & Trim(Mid(l, otherParenPos + 2, l.TrimEnd.Length - otherParenPos - 2)) & ");"

                                Fixed = True

                                FixLine = newLine
                                Return FixLine
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Three cast shapes are accepted: "Type)" right after the column, a whole "(Type)" after
        ' it (the prefix then keeps its last character), or whatever FixCast or the last dotted
        ' term of TypeTo can match. After each one, l holds only the casted expression.
        If Left(l, TypeTo.Length + 1).ToUpper = TypeTo.ToUpper & ")" Then
            l = Right(l, l.Length - TypeTo.Length - 1)
        ElseIf Left(l, TypeTo.Length + 2).ToUpper = "(" & TypeTo.ToUpper & ")" Then
            newLine = beforeColumn
            l = Right(l, l.Length - TypeTo.Length - 2).Trim
        Else
            ' FixCast receives newLine by reference and appends a shortened cast to it only when
            ' it succeeds.
            If FixCast(newLine) Then
                Fixed = True
                FixLine = newLine
                Return FixLine
            End If

            ' The comparison is upper-case, so "(foo)" matches a TypeTo of "Ns.Foo".
            Dim typeText As String = "(" & TypeToLastTerm.ToUpper & ")"

            If Left(l, typeText.Length).ToUpper = typeText Then
                l = Right(l, l.Length - typeText.Length).Trim
            Else
                FixLine = MyBase.FixLine
                Exit Function
            End If
        End If

        l = Trim(l)
        ' pos is the length of the leading operand. That is the identifier length IdentifierLength
        ' reports or, when it reports zero, a parenthesized group up to and including its matching
        ' ")". Anything else goes to the base handling.
        pos = IdentifierLength(l)
        If pos = 0 Then
            If Left(l, 1) = "(" Then
                Dim x As Integer = FindMatchingRightParen(l, 0)
                If x = -1 Then
                    FixLine = MyBase.FixLine
                    Exit Function
                Else
                    pos = x + 1
                End If
            Else
                FixLine = MyBase.FixLine
                Exit Function
            End If
        End If
        keyword = Left(l, pos)
        ' A method source not already followed by "(" is a method group and is fixed by calling
        ' it, so "GetValue;" becomes "GetValue();".
        If Mid(l, pos + 1, 1) <> "(" AndAlso TypeFrom() = "method" Then
            newLine = newLine & keyword & "()" & Mid(l, pos + 1)
            Fixed = True
            FixLine = newLine
            Return FixLine
        End If
        ' Maps the target type name, ignoring case, to the System.Convert method that wraps the
        ' operand. Example: prefix "y = (" and l "int)x;" leave newLine as "y = ". If
        ' IdentifierLength gives 1 for "x;", keyword is "x" and the line becomes "y =
        ' System.Convert.ToInt32(x);".
        Select Case TypeTo.ToUpper
            Case "BOOL"
                replacementString = "System.Convert.ToBoolean"
            Case "BYTE"
                replacementString = "System.Convert.ToByte"
            Case "CHAR"
                replacementString = "System.Convert.ToChar"
            ' char[] and char* targets are built from a string. A string source calls ToCharArray
            ' directly; any other source goes through System.Convert.ToString first.
            Case "CHAR[]"
                If TypeFrom.ToUpper = "STRING" Then
                    keyword = keyword & ".ToCharArray ()"
                Else
                    keyword = "System.Convert.ToString" & "(" & keyword & ").ToCharArray ()"
                End If
                newLine = newLine & keyword & Mid(l, pos + 1)
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                FixLine = newLine
                Exit Function
            Case "CHAR*"
                If TypeFrom.ToUpper = "STRING" Then
                    keyword = keyword & ".ToCharArray ()"
                Else
                    keyword = "System.Convert.ToString" & "(" & keyword & ").ToCharArray ()"
                End If
                newLine = newLine & keyword & Mid(l, pos + 1)
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                Fixed = True
                FixLine = newLine
                Exit Function
            Case "DATETIME", "SYSTEM.DATETIME"
                replacementString = "System.Convert.ToDateTime"
            Case "DECIMAL"
                replacementString = "System.Convert.ToDecimal"
            Case "DOUBLE"
                replacementString = "System.Convert.ToDouble"
            Case "INT"
                replacementString = "System.Convert.ToInt32"
            Case "INT16"
                replacementString = "System.Convert.ToInt16"
            Case "INT32"
                replacementString = "System.Convert.ToInt32"
            Case "INT64"
                replacementString = "System.Convert.ToInt64"
            Case "LONG"
                replacementString = "System.Convert.ToInt64"
            Case "SBYTE"
                replacementString = "System.Convert.ToSByte"
            Case "SHORT"
                replacementString = "System.Convert.ToInt16"
            Case "SINGLE"
                replacementString = "System.Convert.ToSingle"
            Case "STRING"
                replacementString = "System.Convert.ToString"
            Case "UINT16"
                replacementString = "System.Convert.ToUInt16"
            Case "UINT32"
                replacementString = "System.Convert.ToUInt32"
            Case "UINT64", "ULONG"
                replacementString = "System.Convert.ToUInt64"
            Case "USHORT"
                replacementString = "System.Convert.ToUInt16"
            ' Any other target type gets an object cast written before the operand instead of a
            ' Convert call.
            Case Else
                If Not beforeColumn.Trim Like "*)" AndAlso pos = 0 Then
                    newLine = beforeColumn & "(object)" & l
                    Fixed = True
                    InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                    FixLine = newLine
                    Exit Function
                Else
                    ' An opening paren is appended when the trimmed prefix does not end with one.
                    ' It is also appended, even if one is present, for VS2005 or later projects.
                    If Not beforeColumn.Trim Like "*(" Then
                        beforeColumn &= "("
                    ElseIf Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                        beforeColumn &= "("
                    End If

                    newLine = beforeColumn & "object) " & l
                    Fixed = True
                    InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
                    FixLine = newLine
                    Exit Function
                End If
        End Select
        ' Wraps the operand in the chosen Convert call and keeps the rest of l after the operand.
        newLine = newLine & replacementString & "(" & keyword & ")" & Mid(l, pos + 1)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Forced_type_conversion)
        FixLine = newLine
    End Function

    ''' <summary>
    ''' Handles a cast whose type repeats the first namespace segment of TypeTo. For l = "(A.B) x"
    ''' and TypeTo "A.A.B", the first parts match and "A" &amp; "." &amp; "A.B" equals TypeTo, so
    ''' the token becomes "B" and " (B) x" is appended to newLine. In every other case it returns
    ''' False and leaves newLine untouched.
    ''' </summary>
    Private Function FixCast(ByRef newLine As String) As Boolean
        Dim start As String = LineBeforeColumn()
        Dim l As String = LineAfterColumn()

        If l Like "(*) *" Then
            Dim otherParenPos As Integer = FindMatchingRightParen(l, 0)
            Dim targetToken As String = Mid(l, 2, otherParenPos - 1)
            Dim targetTokenParts As String() = targetToken.Split("."c)
            Dim typeToParts As String() = TypeTo().Split("."c)

            If targetTokenParts(0) = typeToParts(0) Then
                If targetTokenParts(0) & "." & targetToken = TypeTo() Then
                    targetToken = targetTokenParts(1)
                    For i As Integer = 2 To targetTokenParts.Length - 1
                        targetToken &= "." & targetTokenParts(i)
                    Next

                    newLine &= " (" & targetToken & ") " & Mid(l, otherParenPos + 2)

                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' The source type is word 3 of the error text with a leading "System." removed in any case, so
    ''' "System.String" compares as "String". A bare "System." is left as it is.
    ''' </summary>
    Private Function TypeFrom() As String
        Dim s As String = ErrorTextWord(3)

        If s.Length > 7 AndAlso Left(s, 7).ToUpper = "SYSTEM." Then
            s = Right(s, s.Length - 7)
        End If

        Return s
    End Function

    ''' <summary>
    ''' The target type is word 5 of the error text, kept exactly as written.
    ''' </summary>
    Private Function TypeTo() As String
        Return ErrorTextWord(5)
    End Function

    ''' <summary>
    ''' Last dotted segment of TypeTo; a name with no dot returns itself.
    ''' </summary>
    Private Function TypeToLastTerm() As String
        Dim t As String() = Split(TypeTo(), ".")
        Return t(UBound(t))
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0030"
    End Function
End Class
