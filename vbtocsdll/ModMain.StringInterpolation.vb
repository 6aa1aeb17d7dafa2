Partial Public Module ModMain

    ''' <summary>
    ''' Reverses ConvertOneVBStringInterpolation. The 9990 base used for placeholders here must
    ''' match argCount there.
    ''' </summary>
    Private Function ConvertOneStringInterpolation(ByVal s As String) As String

        ' Turns a converted String.Format(...) call back into an interpolated string $"..."
        ' The numbered placeholders start at {9990}

        Dim i As Integer = SearchTargetLineFor(s, ",")
        ' Everything after the comma at i is the argument list. The arguments are matched to
        ' placeholders in order.
        Dim r As String = Mid(s, i + 1)
        Dim exprList As New List(Of String)

        ' Pluck out the expressions, which are split by ","
        While r.Length > 0
            r = Trim(r)
            ' Arguments are separated by commas. The leading comma and any spaces are dropped
            ' before the next argument is measured.
            If r.Length > 0 AndAlso Left(r, 1) = "," Then
                r = Mid(r, 2)
                r = Trim(r)     ' 3.51
            End If
            If r.Length > 0 Then
                ' ArgLength gives the length of the next argument. That prefix of r is taken as
                ' one expression.
                Dim arg As String = Left(r, ModCSharpParsing.ArgLength(r))
                exprList.Add(arg)
                ' When the argument uses up the rest of r, the loop ends.
                If r.Length > arg.Length Then
                    r = Mid(r, arg.Length + 1)
                    r = Trim(r)     ' 3.51
                Else
                    r = ""
                End If
            End If
        End While

        ' The first seven characters of s are skipped. If i is below 8, no comma follows them and
        ' the rest of s is kept. Otherwise only the text up to the character before the comma is
        ' kept, which is the format literal.
        If i < 8 Then
            ConvertOneStringInterpolation = "$""" & Mid(s, 8)
        Else
            ConvertOneStringInterpolation = "$""" & Mid(s, 8, i - 8)
        End If

        ' Put the expressions back in place of the numbered placeholders
        ' An unusual starting number reduces the chances of substituting the wrong number
        For j As Integer = 0 To exprList.Count - 1
            ' Only "{" plus the number is replaced, so the closing brace and any ":format" suffix
            ' stay. For example, {9991:N2} becomes {Amount:N2} when the second argument is Amount.
            ConvertOneStringInterpolation = Replace(ConvertOneStringInterpolation, "{" & (9990 + j).ToString, "{" & exprList(j))
        Next j
        ' Turns escaped single quotes back into plain ones.
        ConvertOneStringInterpolation = Replace(ConvertOneStringInterpolation, "\'", "'")

        ' Join the lines into one line

        Dim contentsLines() As String = Split(ConvertOneStringInterpolation, vbCrLf)
        Dim contents As String = ""
        For j As Integer = 0 To contentsLines.Length - 1
            If j = 0 Then
                contents = StripWhitespace(contentsLines(j))
            Else
                contents = contents & " " & StripWhitespace(contentsLines(j))
            End If
        Next j
        ConvertOneStringInterpolation = contents

    End Function

    ''' <summary>
    ''' Copies the text to s in one pass, expanding each $"..." found outside comments and ordinary
    ''' literals. When at least one is expanded, vbFile is flagged.
    ''' </summary>
    Public Sub ReplaceVBStringInterpolation(ByRef contents As String, Optional vbFile As VBFile = Nothing)

        ' Convert this:
        '     $"...{expr}..."
        ' to this:
        '     String.Format("...{9990}...", expr)

        ' For example:
        '     $"Hello {Name}, how are you today?"
        ' To:
        '     String.Format("##SI##Hello {9990}, how are you today?", Name)

        If contents Is Nothing Then Exit Sub
        ' Quick exit when the text has no $" at all.
        If InStr(contents, "$""") = 0 Then Exit Sub

        Dim s As String = ""
        Dim i As Integer
        Dim inString As Boolean = False
        Dim ignoreUntilEOL As Boolean = False
        ' nextCh is a space past the last character, so lookahead never indexes beyond the text.
        Dim nextCh As Char = " "

        For i = 0 To contents.Length - 1
            Dim cch As Char = contents(i)
            If i < contents.Length - 1 Then
                nextCh = contents(i + 1)
            Else
                nextCh = " "
            End If

            ' Inside a comment only line breaks are examined, because they end the comment. All
            ' other comment characters are copied unchanged by the append at the bottom of the
            ' loop.
            If Not ignoreUntilEOL OrElse cch = vbCr OrElse cch = vbLf Then

                ' We're in the middle of a non-comment line.

                If inString AndAlso cch <> """"c Then
                    ' Inside an ordinary literal, $, ' and REM are plain text. Only the closing
                    ' quote needs the Select.
                    s = s & cch
                    Continue For
                End If

                ' We're outside of a quoted string

                Select Case cch

                    Case "$"c
                        ' Process "$" if outside of a string; any other "$" (as in the $_MLL0_
                        ' lambda markers) is kept
                        If nextCh <> """"c OrElse inString Then s = s & cch : Continue For

                        '  We've encountered $"...
                        ' Expand it.
                        Dim ss As String = ""
                        ' ni receives the index of the closing quote of the interpolated string.
                        ' The Next then moves past it. An unterminated one runs to the end.
                        Dim ni As Integer = contents.Length - 1
                        ConvertOneVBStringInterpolation(contents, i, ss, endPos:=ni)
                        s = s & ss
                        i = ni
                        If vbFile IsNot Nothing Then vbFile.HasStringInterpolation = True

                        Continue For

                    Case """"c
                        ' Process if outside of a string
                        If Not inString Then
                            inString = True
                            s = s & cch
                        Else
                            ' Consider embedded double quotes "...""...".
                            If nextCh = """"c Then
                                ' Keep the doubled quote
                                s = s & cch
                                ' A doubled quote is consumed as a pair, so the second quote is
                                ' not read as the end of the literal.
                                s = s & nextCh
                                i = i + 1
                            Else
                                inString = False
                                s = s & cch
                            End If
                        End If
                        Continue For

                    ' A quote outside a literal starts a comment that runs to the end of the line.
                    Case "'"c
                        ignoreUntilEOL = True
                        s = s & cch
                        Continue For

                    Case "R"c, "r"c
                        ' REM counts only as a whole word. MatchString rejects a preceding letter,
                        ' digit or underscore, and the next character must be a space or tab. So
                        ' "REMARK" and "xREM" are not comments.
                        If MatchString(contents, i, "REM") Then
                            If contents.Length - 1 >= i + 3 Then
                                Dim nch As String = Mid(contents(i + 3), 1)
                                If nch = " " OrElse nch = vbTab Then
                                    ignoreUntilEOL = True
                                End If
                            Else
                                ' Comment at end of file
                                ignoreUntilEOL = True
                            End If
                        End If
                        s = s & cch
                        Continue For

                    Case vbLf, vbCr
                        ' A line break ends any comment.
                        ignoreUntilEOL = False
                        s = s & cch
                        Continue For

                End Select
            End If

            s = s & cch

        Next i

        contents = s

    End Sub
    ''' <summary>
    ''' Reads one $"..." whose $ is at i. It returns in stringFormat a String.Format call: the
    ''' literal with {9990}, {9991}, ... in place of each {expr}, followed by the expressions in
    ''' order. endPos receives the index of the closing quote and is left unchanged if the text ends
    ''' first.
    ''' </summary>
    Private Sub ConvertOneVBStringInterpolation(ByRef contents As String, ByVal i As Integer,
                                             ByRef stringFormat As String, ByRef endPos As Integer)

        ' We've encountered $" and need to return...
        '    String.Format("...{ ## }...", exprvalue, exprvalue, ...)
        If contents(i) <> "$"c AndAlso contents(i + 1) <> """"c Then Exit Sub

        Dim exprs As New List(Of String)
        ' ##SI## marks the literal as coming from an interpolated string.
        stringFormat = "String.Format(""##SI##"
        ' Must stay in step with the 9990 base in ConvertOneStringInterpolation.
        Dim argCount As Integer = 9990
        Dim inString As Boolean = True
        ' Tracks a quoted literal inside an expression, so braces, colons and quotes within it do
        ' not end the expression.
        Dim inExprString As Boolean = False

        Dim inExpr As Boolean = False
        Dim ignoreUntilEOL As Boolean = False
        Dim nextCh As Char = " "
        Dim currentExpr As String = ""

        ' Extract the expressions
        For i = i + 2 To contents.Length - 1
            Dim cch As Char = contents(i)
            If i < contents.Length - 1 Then
                nextCh = contents(i + 1)
            Else
                nextCh = " "
            End If

            If ignoreUntilEOL AndAlso Not cch = vbCr AndAlso Not cch = vbLf Then
                ' Inside a comment, just ignore until end of line
                Continue For
            Else
                ' We're in the middle of a line which is a not in a comment.

                If Not inExpr Then
                    ' Outside an expression only quotes and { need the Select. Closing braces and
                    ' format text are copied as plain string text.
                    If inString AndAlso cch <> """"c AndAlso cch <> "{"c Then
                        ' Plain text of the string
                        stringFormat = stringFormat & cch
                        Continue For
                    End If
                ElseIf inExprString AndAlso cch <> """"c Then
                    ' Text of a quoted string within the expression
                    currentExpr = currentExpr & cch
                    Continue For
                End If

                Select Case cch

                    Case "{"c
                        If inString AndAlso Not inExpr AndAlso nextCh = "{"c Then
                            ' An escaped {{ is literal brace text, kept doubled as String.Format needs.
                            stringFormat = stringFormat & cch & nextCh
                            i = i + 1
                        ElseIf inString AndAlso Not inExpr AndAlso Not ignoreUntilEOL AndAlso Not inExprString Then
                            currentExpr = ""
                            inExpr = True
                            inExprString = False
                            stringFormat = stringFormat & cch & argCount      ' Eg "s{9990}"
                            argCount += 1
                        Else
                            ' Invalid string
                        End If
                        Continue For

                    ' A colon also ends the expression, so {Amount:N2} becomes {9990:N2}. The
                    ' format text and the } after it then flow through as plain string text.
                    Case "}"c, ":"c    ' End of expression, or start of its format string
                        If inString AndAlso inExpr AndAlso Not ignoreUntilEOL AndAlso Not inExprString Then
                            exprs.Add(currentExpr)
                            currentExpr = ""
                            stringFormat = stringFormat & cch
                            inExpr = False
                            inExprString = False
                            Continue For
                        Else
                            ' Invalid string
                            Continue For
                        End If

                    Case """"c
                        ' Process this if we aren't in an expression.
                        If Not inExpr Then
                            If Not inString Then
                                inString = True
                            Else
                                If nextCh = """"c Then
                                    ' Keep the doubled quote
                                    stringFormat = stringFormat & cch
                                    stringFormat = stringFormat & nextCh
                                    i = i + 1
                                Else
                                    ' We're done with the string
                                    inString = False
                                    stringFormat = stringFormat & cch
                                    ' The caller resumes after this index.
                                    endPos = i
                                    Exit For
                                End If
                            End If
                            Continue For

                        Else
                            ' We're in an expression within the $" string.
                            If Not inExprString Then
                                inExprString = True
                                currentExpr = currentExpr & cch
                            Else
                                If nextCh = """"c Then
                                    ' Keep the doubled quote
                                    currentExpr = currentExpr & cch
                                    currentExpr = currentExpr & nextCh
                                    i = i + 1
                                Else
                                    inExprString = False
                                    currentExpr = currentExpr & cch
                                End If
                            End If
                            Continue For
                        End If

                    ' This case is reached only inside an expression. A ' there starts a comment,
                    ' and the rest of that line is left out of the expression.
                    Case "'"c
                        ignoreUntilEOL = True
                        Continue For

                    Case "R"c, "r"c
                        If MatchString(contents, i, "REM") Then
                            If contents.Length - 1 >= i + 3 Then
                                Dim nch As String = Mid(contents(i + 3), 1)
                                If nch = " " OrElse nch = vbTab Then
                                    ignoreUntilEOL = True
                                End If
                            Else
                                ' Comment at end of file
                                ignoreUntilEOL = True
                            End If
                        End If
                        ' REM that is not a comment, as in a name like Remaining, stays part of
                        ' the expression or literal.
                        If ignoreUntilEOL Then
                            Continue For
                        ElseIf inExpr Then
                            currentExpr = currentExpr & cch
                            Continue For
                        Else
                            stringFormat = stringFormat & cch
                        End If
                        Continue For

                    Case vbLf, vbCr
                        ' Line breaks end a comment and are kept in the expression or literal.
                        ignoreUntilEOL = False
                        If inExpr Then
                            currentExpr = currentExpr & cch
                            Continue For
                        Else
                            stringFormat = stringFormat & cch
                        End If
                        Continue For

                End Select
            End If

            If inExpr Then
                currentExpr = currentExpr & cch
            Else
                stringFormat = stringFormat & cch
            End If

        Next i

        ' Example: $"Hello {Name}" gives String.Format("##SI##Hello {9990}", Name).
        For Each expr As String In exprs
            stringFormat = stringFormat & ", " & expr
        Next expr

        stringFormat = stringFormat & ")"

    End Sub

    ''' <summary>
    ''' Case-insensitive match of 'match' at i. Only the character before i is checked for a word
    ''' boundary, so callers check what follows. At least two characters must follow the match,
    ''' otherwise the result is False.
    ''' </summary>
    Public Function MatchString(contents As String, i As Integer, ByVal match As String) As Boolean

        ' Does the text at positon 'i' in 'contents' match the argument 'match'?

        Try
            ' Check the previous character for abc. where i points to "abc"
            Dim prevCh As Char = " "
            If i > 0 Then
                prevCh = contents(i - 1)
            End If
            If Char.IsLetterOrDigit(prevCh) OrElse prevCh = "_"c Then
                Return False    ' We have a match on the last part of a longer term
            End If

            ' Check that the match text follows the current text.
            If contents.Length - 1 > i + match.Length Then
                If String.Compare(contents, i, match, 0, match.Length, StringComparison.CurrentCultureIgnoreCase) = 0 Then
                    Return True
                End If
            End If

            Return False

        Catch ex As Exception
            ' Any error is passed to HandleException and reported as no match.
            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the first error whose LogicalLine is the same object as ll (a reference comparison),
    ''' or Nothing.
    ''' </summary>
    Public Function CurrentCompilerErrorFor(ll As LogicalLine) As CSharpCompilerError

        For Each ce As CSharpCompilerError In LanguageCompilerAbstract.CompilerResults.CompilerErrors.Contents

            If ce.LogicalLine Is ll Then
                Return ce
            End If

        Next ce

        Return Nothing

    End Function

    Public Sub CheckEnumQualifiedThroughReference(def As IIdentifierDefinition, ft As Term)

        ' Handle an enum member qualified through a variable of the enum type:
        '   v.Member, where v is declared As SomeEnum
        ' def = v
        ' ft = v.Member
        ' The term then resolves to the enum.

        If def IsNot Nothing AndAlso ft IsNot Nothing Then
            'check if  def is a variable of type enum
            If def.IsVariableNameToken Then
                Dim vd As VariableDefinition = CType(def, VariableNameToken).Definition
                If vd.Type IsNot Nothing AndAlso vd.Type.IsEnum = True Then
                    ' Compared case-insensitively, using the target-language form of the name,
                    ' against ft.Term.
                    If vd.Name.ToTargetLanguage("").ToUpper = ft.Term.ToUpper Then
                        ' Only two-part references of the form v.Member qualify. Longer chains are
                        ' left alone.
                        If CType(ft.Token, IdentifierReferenceToken).Terms.ContentsCount = 2 Then
                            If vd.Type.IsTypeNameToken Then
                                Dim vbEnumDef As IIdentifierDefinition = CType(vd.Type, TypeNameToken).Definition

                                If vbEnumDef.IsEnumNameToken Then
                                    Dim constDefName As String = CType(ft.Token, IdentifierReferenceToken).Terms(1).TermUpper
                                    Dim enumLine As LogicalLine = CType(vbEnumDef, EnumNameToken).LogicalLine
                                    ' The term is retargeted only when the enum declares that
                                    ' member. Otherwise ft is unchanged.
                                    If enumLine IsNot Nothing AndAlso enumLine.IsEnumLine AndAlso CType(enumLine, EnumLine).Identifiers.ContainsIdentifier(constDefName) Then
                                        ft.Definition = vbEnumDef
                                        ft.ResolutionType = ResolutionType.CONTAINING_NAME
                                    End If

                                End If

                            End If

                        End If
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only $(SolutionDir) is expanded. Other macros, and all paths when no project or solution
    ''' file is loaded, come back unchanged.
    ''' </summary>
    Public Function ReplaceBuildMacros(path As String) As String

        If InStr(path, "$(SolutionDir)") > 0 AndAlso CurrentProject IsNot Nothing AndAlso CurrentProject.SolutionFile IsNot Nothing Then
            Dim solutionDir As String = CurrentProject.SolutionFile.Directory
            ' A trailing backslash is ensured. With directory C:\Sol, "$(SolutionDir)lib\a.dll"
            ' gives "C:\Sol\lib\a.dll".
            If solutionDir.Length > 0 AndAlso Right(solutionDir, 1) <> "\" Then solutionDir = solutionDir & "\"
            path = Replace(path, "$(SolutionDir)", solutionDir)
        End If

        Return path

    End Function

    ''' <summary>
    ''' startPos should index the opening parenthesis. The result is the index of the matching
    ''' closing one. For tokens ( a ( b ) ) with startPos 0, the result is 5. If no match is found,
    ''' the loop runs out and TokenCount is returned.
    ''' </summary>
    Public Function IndexOfClosingParen(line As LogicalLine, startPos As Integer) As Integer

        Dim i As Integer
        Try
            Dim depth As Integer = 0

            For i = startPos To line.TokenCount - 1
                Dim tk As Token = line.Tokens.Contents(i)
                If tk.IsLeftParenToken Then depth = depth + 1
                If tk.IsRightParenToken() Then
                    depth = depth - 1
                    If depth = 0 Then
                        Exit For
                    End If
                End If
            Next i

            Return i

        Catch ex As Exception
            ' On an error, the index reached so far is returned.
            HandleException(ex)
            Return i
        End Try

    End Function
    ''' <summary>
    ''' Accepts text made only of digits, /, -, :, AM, PM and whitespace. Field values and order are
    ''' not checked. "12/31/1999 11:59 PM" passes and "Jan 1" fails.
    ''' </summary>
    Public Function IsValidVBDateConstant(dt As String) As Boolean

        dt = dt.ToUpper
        dt = Replace(dt, "AM", "")
        dt = Replace(dt, "PM", "")
        dt = Replace(dt, "/", "")
        dt = Replace(dt, "-", "")
        dt = Replace(dt, ":", "")

        For i = 0 To 9
            dt = Replace(dt, i.ToString, "")
        Next

        ' Strings.Replace returns Nothing for a zero-length input, so text made entirely of
        ' stripped characters ends up Nothing here.
        If dt Is Nothing Then
            Return True
        End If

        dt = dt.Trim
        If dt.Length = 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Segments are compared case-insensitively by position, up to the first that differs. Each
    ''' matching segment removes its text and dot from the front of targetName. In the example
    ''' "ClassX" matches, so i becomes 7 and Mid starts at 8. Identical names give "".
    ''' </summary>
    Public Function MinimallyQualifiedName(referencingName As String, targetName As String) As String

        ' Return the shortest qualified name for targetName, given referencingName

        ' For example:
        'referencingName = "ClassX.OtherClass.YY"
        'targetName      = "ClassX.TypeNameY"
        ' becomes "TypeNameY"

        Dim referenceParts() As String = Split(referencingName, ".")
        Dim targetParts() As String = Split(targetName, ".")

        Dim i As Integer = 0
        For j As Integer = 0 To referenceParts.Length - 1
            If j <= targetParts.Length - 1 AndAlso referenceParts(j).ToUpper = targetParts(j).ToUpper Then
                i = i + referenceParts(j).Length + 1
            Else
                Exit For
            End If
        Next j

        Return Mid(targetName, i + 1)

    End Function

    ''' <summary>
    ''' Load takes an assembly name, while LoadFile and LoadFrom take a path. LoadFrom also resolves
    ''' dependencies from the file's folder.
    ''' </summary>
    Public Function AssemblyLoad(ByVal fullyQualifiedName As String) As System.Reflection.Assembly
        Return System.Reflection.Assembly.Load(fullyQualifiedName)
    End Function

    Public Function AssemblyLoadFile(ByVal fileName As String) As System.Reflection.Assembly
        Return System.Reflection.Assembly.LoadFile(fileName)
    End Function

    Public Function AssemblyLoadFrom(ByVal fileName As String) As System.Reflection.Assembly
        Return System.Reflection.Assembly.LoadFrom(fileName)
    End Function

    Public Function AssemblyLoadWithPartialName(ByVal name As String) As System.Reflection.Assembly
        Return System.Reflection.Assembly.LoadWithPartialName(name)
    End Function

    ''' <summary>
    ''' Uses the first path segment that starts with "v" and yields a number. Returns "" when no
    ''' segment qualifies.
    ''' </summary>
    Public Function SimpleAssemblyVersion(fileName As String) As String

        ' Extract the simplified assembly version, given a full path.
        ' Input path: "C:\Reference Assemblies\v15.0\Library.dll"
        ' Returns "15.0"

        Try
            Dim parts() As String = Split(fileName, "\")
            For Each part As String In parts

                If part Like "v*" Then
                    ' Every "v" in the segment is removed, not just the leading one.
                    part = Replace(part, "v", "")
                    Dim j As Integer = InStr(part, ".", CompareMethod.Binary)
                    If j > 0 Then
                        ' Keeps only one digit after the first dot: "v4.7.2" gives "4.7".
                        part = Left(part, j + 1)
                        If IsNumeric(part) Then
                            Return part
                        End If
                    End If
                End If

            Next part

            Return ""

        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Values rise as severity falls, with Critical at 1.
    ''' </summary>
    Public Enum Severity

        Critical = 1
        High = 2
        Medium = 3
        Low = 4

    End Enum

    Public Delegate Sub DelCopyFile(ByVal fromFile As String, ByVal toFile As String, projectFile As VBProjectFile)

    Public Enum FileErrorType
        Abort = 0
        Retry = 1
        Ignore = 2
        AlwaysIgnore = 3
    End Enum

    Public Enum ResolutionErrorType
        FirstTerm = 0
        TermFromDefinition = 1
        TermFromNamespace = 2
    End Enum

End Module
