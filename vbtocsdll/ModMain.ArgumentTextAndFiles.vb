' Shared helpers for converting VB source: they read argument lists out of source lines, classify
' type names and literals, rewrite ASP.NET page directives, find and write files, and turn Select
' Case labels into if conditions. The argument routines all locate the list the same way.
' SearchTargetLineFor gives the first "(" as a 1-based position, FindMatchingRightParen gives its
' partner as a 0-based index, and the text between them is consumed one ArgLength piece plus one
' separator character at a time. Writes go through NewStreamWriter, which may return Nothing, so
' callers must check for it. Most helpers pass failures to HandleException and return 0, an empty
' string, False or the input.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Windows.Forms

Partial Public Module ModMain


#Region "VariableDeclarations"


#End Region

    Public Function IsNumericType(ByVal typeStr As String) As Boolean

        ' is typeStr a numeric data type?
        If typeStr Is Nothing Then
            Return False
        End If

        typeStr = typeStr.ToUpper

        ' The length test needs more than seven characters, so the bare text "SYSTEM." is left
        ' alone. Mid is 1-based, so position 8 is the first character after the prefix;
        ' "System.Int32" becomes "INT32" and gives True.
        If typeStr.Length > 7 AndAlso typeStr.Substring(0, 7) = "SYSTEM." Then
            typeStr = Mid(typeStr, 8)
        End If

        Select Case typeStr
            Case "INT", "INT32", "INT16", "SHORT", "DOUBLE", "FLOAT", "SINGLE", "BYTE", "SBYTE", "LONG", "INT64", "DECIMAL", "INTEGER"
                Return True
            Case "UINT", "UINT16", "USHORT", "UINT32", "UINT64", "ULONG"
                Return True
            Case Else
                Return False
        End Select


    End Function

    ''' <summary>
    ''' Counts the pieces ArgLength splits off between the first "(" and its matching ")". It
    ''' returns 0 when there is no "(", when "(" is the last character, or when the parentheses are
    ''' empty or unmatched. On an exception it returns the count reached so far.
    ''' </summary>
    Public Function CountArguments(ByVal line As String) As Integer

        Dim parenPos, rParenPos, lengthOfArg, nbrArgs As Integer, args As String

        Try
            nbrArgs = 0

            parenPos = SearchTargetLineFor(line, "(")

            If parenPos = 0 OrElse parenPos = line.Length Then
                Return 0
            End If

            ' FindMatchingRightParen takes a 0-based index, hence parenPos - 1. Adding 1 to its
            ' result turns it into a 1-based position that can be compared with parenPos.
            rParenPos = FindMatchingRightParen(line, parenPos - 1)

            rParenPos += 1

            ' rParenPos = parenPos + 1 means "()" with nothing inside. If no match was found, the
            ' increment leaves 0, and the last test catches that because 0 - parenPos - 1 is
            ' negative.
            If rParenPos = parenPos + 1 OrElse rParenPos = -1 OrElse rParenPos - parenPos - 1 < 0 Then
                Return 0
            End If

            ' Keeps only the text strictly inside the parentheses: for "f(a,b)", parenPos is 2 and
            ' rParenPos is 6, giving Mid(line, 3, 3) = "a,b".
            args = Mid(line, parenPos + 1, rParenPos - parenPos - 1)

            Do While True

                lengthOfArg = ArgLength(args)

                nbrArgs += 1

                ' Each pass drops the current argument plus one separator character. Trace for
                ' "a,b", if ArgLength reports 1: 1 < 2, so args becomes "b"; then 1 >= 0 ends the
                ' loop with 2.
                If lengthOfArg >= args.Length - 1 Then
                    ' last piece of line (or whole thing is only one arg)
                    Return nbrArgs
                Else
                    ' there is more line--get next arg
                    args = Mid(args, lengthOfArg + 2)
                End If

            Loop

        Catch ex As Exception

            HandleException(ex)

            Return nbrArgs

        End Try

    End Function
    ''' <summary>
    ''' Calls Argument once per index, so the line is re-scanned for every argument. With no
    ''' arguments, ReDim args(-1) leaves a zero-length array rather than Nothing.
    ''' </summary>
    Public Function Arguments(ByVal line As String) As String()

        Dim args() As String = {}, i, nbrArgs As Integer

        Try

            nbrArgs = CountArguments(line)

            ReDim args(nbrArgs - 1)

            For i = 0 To nbrArgs - 1

                args(i) = Argument(line, i + 1)

            Next

            Return args

        Catch ex As Exception

            HandleException(ex)
            Return args
        End Try

    End Function
    ''' <summary>
    ''' Finds where argument argNbr (counting from 1) begins and lets ExpressionStartingAt cut the
    ''' expression out of the rest of the line. A number with no matching argument yields an empty
    ''' string.
    ''' </summary>
    Public Function Argument(ByVal line As String, ByVal argNbr As Integer) As String

        Dim argPos As Integer

        Try

            argPos = ArgumentPos(line, argNbr)

            If argPos = 0 Then
                Return ""
            End If

            Return ExpressionStartingAt(Mid(line, argPos))

        Catch ex As Exception

            HandleException(ex)

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Returns the 1-based position in line of the first character of argument argNbr. It returns 0
    ''' when there is no list or argNbr is not between 1 and the argument count. It walks like
    ''' CountArguments but also tracks where the remaining text starts in the original line.
    ''' </summary>
    Public Function ArgumentPos(ByVal line As String, ByVal argNbr As Integer) As Integer

        Dim parenPos, rParenPos, lengthOfArg, i As Integer, args As String

        Try

            i = 0

            parenPos = SearchTargetLineFor(line, "(")

            If parenPos = 0 OrElse parenPos = line.Length Then
                Return 0
            End If

            rParenPos = FindMatchingRightParen(line, parenPos - 1)

            rParenPos += 1

            If rParenPos = parenPos + 1 OrElse rParenPos = -1 Then
                Return 0
            End If

            args = Mid(line, parenPos + 1, rParenPos - parenPos - 1)

            ' Moves parenPos from the "(" to the first character of args; from here on, parenPos
            ' always holds the line position of args' first character.
            parenPos += 1

            Do While True

                i += 1

                If i = argNbr Then
                    Return parenPos
                End If

                lengthOfArg = ArgLength(args)

                If lengthOfArg >= args.Length - 1 Then
                    ' last piece of line (or whole thing is only one arg)
                    Return 0
                Else
                    ' there is more line--get next arg
                    args = Mid(args, lengthOfArg + 2)
                    ' Advances by the same lengthOfArg + 1 characters that Mid just dropped, which
                    ' keeps parenPos aligned with args. In "f(a,b)", argument 2 starts at 3 + 1 +
                    ' 1 = 5 if ArgLength reports 1 for "a".
                    parenPos += lengthOfArg + 1
                End If

            Loop

        Catch ex As Exception

            HandleException(ex)

            Return 0

        End Try

    End Function
    ''' <summary>
    ''' Drops the final argument and the separator before it from the first parenthesised list,
    ''' keeping everything from the closing parenthesis on. A line without "(" or without a matching
    ''' ")" comes back unchanged.
    ''' </summary>
    Public Function RemoveLastArgument(ByVal lac As String) As String

        Dim parenPos, rParenPos As Integer, lastArgPos As Integer
        parenPos = SearchTargetLineFor(lac, "(")
        If parenPos = 0 Then
            Return lac
        End If
        ' Here rParenPos stays a 0-based index, so Mid(lac, rParenPos + 1) starts exactly at the
        ' ")".
        rParenPos = FindMatchingRightParen(lac, parenPos - 1)


        If rParenPos = -1 Then
            Return lac
        End If


        ' With one argument or none, the whole list is emptied: "f(x).y" has parenPos 2 and
        ' rParenPos 3, giving "f(" & ").y" = "f().y".
        If CountArguments(lac) <= 1 Then
            Return Microsoft.VisualBasic.Left(lac, parenPos) + Microsoft.VisualBasic.Mid(lac, rParenPos + 1)
        End If

        lastArgPos = ArgumentPos(lac, CountArguments(lac))
        ' Left(lac, lastArgPos - 2) stops before the character preceding the last argument. For
        ' "f(a,b)" with lastArgPos 5, this gives "f(a" & ")" = "f(a)".
        Return Microsoft.VisualBasic.Left(lac, lastArgPos - 2) + Microsoft.VisualBasic.Mid(lac, rParenPos + 1)

    End Function



    ''' <summary>
    ''' Returns the compiler error log's lines, split on CRLF, so a trailing CRLF adds a final empty
    ''' entry. A missing or unreadable file is reported through HandleException and gives an empty
    ''' list.
    ''' </summary>
    Public Function CompilerErrorFixLog() As System.Collections.ArrayList

        Dim f As StreamReader, s As String
        Dim al As New System.Collections.ArrayList
        Dim t() As String

        Try
            f = New StreamReader(ApplicationDataPath() & CompilerErrorLogFileName)

            s = f.ReadToEnd()
            f.Close()

            t = Split(s, vbCrLf)
            For Each line As String In t
                al.Add(line)
            Next


            Return al
        Catch ex As Exception
            HandleException(ex)
            Return New ArrayList
        End Try

    End Function


    ''' <summary>
    ''' Depth-first search: dirName itself is checked first, then each subdirectory in the order
    ''' GetDirectories returns them. The first full path found is returned, or an empty string if
    ''' there is none.
    ''' </summary>
    Public Function SearchSubDirectoriesForFile(ByVal dirName As String, ByVal fileName As String, ByVal projectId As Integer) As String

        Try
            If dirName = "" Then
                Return ""
            End If

            ' GetDirectories returns names without a trailing backslash, so each recursive call
            ' needs the separator appended before dirName & fileName forms a path.
            If Right(dirName, 1) <> "\" Then
                dirName &= "\"
            End If

            If File.Exists(dirName & fileName) Then
                Return dirName & fileName
            End If

            For Each dir As String In Directory.GetDirectories(dirName)
                Dim t As String
                t = SearchSubDirectoriesForFile(dir, fileName, projectId)
                If t <> "" Then
                    Return t
                End If
            Next

            Return ""

        Catch ex As Exception
            ' Errors are swallowed without HandleException. Each recursive call has its own
            ' handler, so an unreadable subdirectory ends only its own branch and the search goes
            ' on with its siblings.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Strips one pair of enclosing parentheses only when they match each other. "(a+b)" becomes
    ''' "a+b"; "(a)+(b)" is unchanged because the first "(" closes at index 2; "((a))" loses only
    ''' the outer layer.
    ''' </summary>
    Public Function RemoveOutsideParenthesis(ByVal s As String) As String
        Try


            If s Is Nothing Then
                Return ""
            End If

            Dim t As String
            t = s

            If t.Length > 1 AndAlso Microsoft.VisualBasic.Left(t, 1) = "(" AndAlso Microsoft.VisualBasic.Right(t, 1) = ")" Then
                If FindMatchingRightParen(t, 0) = t.Length - 1 Then
                    t = Mid(t, 2, t.Length - 2)
                End If
            End If

            Return t

        Catch ex As Exception
            HandleException(ex)
            Return s

        End Try



    End Function


    ''' <summary>
    ''' Rewrites the file in place so that code-behind references, language attributes and
    ''' CODE_LANGUAGE meta tags name the target language, and AutoEventWireup becomes true. A
    ''' missing file, or a read the user aborts or ignores, leaves the file untouched.
    ''' </summary>
    Public Sub ChangeLanguageReferencesToTargetLanguage(ByVal fileName As String, ByVal projectFile As VBProjectFile)

        Dim myInput As StreamReader, mOutput As StreamWriter
        Dim r As Regex
        Dim match As Match
        Dim s2 As String = ""
        Dim rslt As DialogResult

        Try


            If Not File.Exists(fileName) Then
                Return
            End If


            ' The read repeats until it succeeds or the user picks Abort or Ignore. Only an
            ' IOException triggers the prompt; other errors go to the outer handler.
            Do
                Try
                    myInput = New StreamReader(fileName)
                    s2 = myInput.ReadToEnd()
                    myInput.Close()
                    Exit Do
                Catch ex As IO.IOException
                    rslt = MessageBox.Show(ex.Message, "Can't Access File " & fileName, MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Exclamation)
                    Select Case rslt
                        Case DialogResult.Abort, DialogResult.Ignore
                            Return
                        Case DialogResult.Retry
                            ' do nothing
                        Case Else
                            Exit Do
                    End Select

                End Try
            Loop


            r = New Regex("Codebehind=""[^""]+\.vb""", RegexOptions.IgnoreCase)

            ' Match.Index is 0-based and the Mid statement is 1-based, so Index + Length - 2 is
            ' the "v" of the closing .vb". The Mid statement never changes the string's length, so
            ' the indexes of later matches stay valid, and it writes at most two characters of
            ' TargetLanguageFileExtension.
            For Each match In r.Matches(s2)
                ' change .vb to targetLanguageFileExtension
                Mid(s2, match.Index + match.Length - 2, 2) = TargetLanguageFileExtension
            Next

            r = New Regex("CodeFile=""[^""]+\.vb""", RegexOptions.IgnoreCase)

            For Each match In r.Matches(s2)
                ' change .vb to targetLanguageFileExtension
                Mid(s2, match.Index + match.Length - 2, 2) = TargetLanguageFileExtension
            Next


            s2 = ReplaceCaseInsensitive(s2, "defaultLanguage=""vb""", "defaultLanguage=""" & TargetLanguageName.ToLower & """")
            ' The leading space stops this from matching attribute names that only end in
            ' Language, such as defaultLanguage.
            s2 = ReplaceCaseInsensitive(s2, " Language=""VB""", " Language=""" & TargetLanguageName & """")

            s2 = ReplaceCaseInsensitive(s2, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.1"">", "<meta name=""CODE_LANGUAGE"" Content=""" & TargetLanguageName & """>")
            s2 = ReplaceCaseInsensitive(s2, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7.0"">", "<meta name=""CODE_LANGUAGE"" Content=""" & TargetLanguageName & """>")
            s2 = ReplaceCaseInsensitive(s2, "<meta name=""CODE_LANGUAGE"" content=""Visual Basic .NET 7"">", "<meta name=""CODE_LANGUAGE"" Content=""" & TargetLanguageName & """>")

            s2 = ReplaceCaseInsensitive(s2, "AutoEventWireup=""false""", "AutoEventWireup=""true""")

            ' If NewStreamWriter returns Nothing, the rewritten text is discarded and the file
            ' keeps its old content.
            mOutput = NewStreamWriter(fileName, projectFile)

            If mOutput IsNot Nothing Then
                mOutput.Write(s2)
                mOutput.Close()
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the file's directory, then opens the file for writing. On failure it returns Nothing
    ''' instead of throwing. The FileErrorAction setting, re-read on every failure, decides whether
    ''' to ask the user through frmFileError or to skip silently.
    ''' </summary>
    Public Function NewStreamWriter(ByVal fileName As String, ByVal projectFile As VBProjectFile) As StreamWriter

        Do
            Try
                CreateDirectoryIfNeeded(fileName)
                Return New StreamWriter(fileName)

            Catch ex As Exception


                ApplicationSettings.ReadFileErrorAction()

                Select Case ApplicationSettings.FileErrorAction
                    Case FileErrorActionType.Ask
                        Dim m As New frmFileError
                        m.Title = "Error Writing to File"
                        m.Message = ex.Message
                        m.ShowDialog()

                        ' The choice is read through the form type frmFileError, not through the
                        ' instance m.
                        Select Case frmFileError.FileErrorAction

                            Case FileErrorType.Abort
                                ' Abort raises AbortConversion on the project file and still
                                ' returns Nothing to this caller.
                                projectFile.RaiseConversionEvent(ConversionEventType.AbortConversion, Nothing, Nothing, "")
                                Return Nothing

                            Case FileErrorType.AlwaysIgnore
                                ' Once Always_Ignore is saved, later failures take the branch
                                ' below and return Nothing without asking.
                                ApplicationSettings.FileErrorAction = FileErrorActionType.Always_Ignore
                                ApplicationSettings.SaveSettings()
                                Return Nothing

                            Case FileErrorType.Ignore
                                Return Nothing

                            Case FileErrorType.Retry
                                ' nothing - just try again
                                Continue Do

                            Case Else
                                ShouldntGetHere()

                        End Select

                    Case FileErrorActionType.Always_Ignore
                        Return Nothing

                    Case Else
                        ShouldntGetHere()
                End Select

                Exit Do

            End Try

        Loop

        ShouldntGetHere()
        Return Nothing

    End Function
    ''' <summary>
    ''' Turns a reflection-style type name back into VB syntax. "+" becomes ".", "[]" becomes "()",
    ''' vbtocs namespace prefixes are dropped, and a few lower-case keywords are mapped;
    ''' "vbtocs.Outer+Inner" gives "Outer.Inner". Other names are returned as they are, so "int[]"
    ''' ends as "int()".
    ''' </summary>
    Public Function ConvertTargetLanguageTypeToVB(ByVal csType As String) As String

        Dim s As String
        Try
            s = Replace(csType, "+", ".")

            s = Replace(s, "[]", "()")

            ' "vbtocs." is seven characters, so Mid from 8 keeps the rest; the numbered prefixes
            ' are eight characters, hence 9.
            If s Like "vbtocs.*" Then
                s = Mid(s, 8)
            End If

            If s Like "vbtocs2.*" OrElse s Like "vbtocs3.*" OrElse s Like "vbtocs4.*" Then
                s = Mid(s, 9)
            End If

            Select Case s
                Case "int"
                    Return "Integer"
                Case "double"
                    Return "Double"
                Case "float", "single"
                    Return "Single"
                Case "short", "int16"
                    Return "Short"
                Case "int32"
                    Return "Integer"
                Case "string"
                    Return "String"
                Case "char"
                    Return "Char"
                Case Else
                    Return s
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return csType
        End Try

    End Function

    ''' <summary>
    ''' Treats as reserved anything in reservedWords, plus "operator" and "global" when a current
    ''' project exists and is not VS2003. When CurrentProject is Nothing, "operator" falls out of
    ''' the Select, so the function returns its default False.
    ''' </summary>
    Public Function IsTargetLanguageReserveWord(ByVal s As String) As Boolean
        Try
            If reservedWords.ContainsKey(s) Then
                Return True
            End If

            Select Case s
                Case "operator"
                    If CurrentProject IsNot Nothing Then
                        Return CurrentProject.IsNotVS2003()
                    End If
                Case "global"
                    If CurrentProject IsNot Nothing Then
                        Return CurrentProject.IsNotVS2003()
                    End If
                    Return False

                Case Else
                    Return False
            End Select


        Catch ex As Exception


            HandleException(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Accepts one whole double-quoted literal. "a""b" passes because its inner a""b reduces to ab;
    ''' "a" &amp; "b" fails because a lone quote remains inside.
    ''' </summary>
    Public Function IsStringLiteral(ByVal str As String) As Boolean
        Dim st As String
        Try

            st = str.Trim


            If st.Length = 0 Then
                Return False
            End If

            If Not (Microsoft.VisualBasic.Left(st, 1) = """" AndAlso Microsoft.VisualBasic.Right(st, 1) = """") Then
                Return False
            End If

            st = Mid(st, 2, st.Length - 2)

            ' since quotes can occur within strings if they are doubled up, remove all the doubled up quotes,
            ' then see if there are any single quotes left. If there are, the string is not a valid string literal
            st = Replace(st, Chr(34) & Chr(34), "")

            If InStr(st, Chr(34)) > 0 Then
                Return False
            End If

            Return True

        Catch ex As Exception
            HandleException(ex)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Same test as IsStringLiteral but with single quotes: 'it''s' passes.
    ''' </summary>
    Private Function IsCharLiteral(ByVal str As String) As Boolean
        Dim st As String
        Try

            st = str.Trim


            If st.Length = 0 Then
                Return False
            End If

            If Not (Microsoft.VisualBasic.Left(st, 1) = "'" AndAlso Microsoft.VisualBasic.Right(st, 1) = "'") Then
                Return False
            End If

            st = Mid(st, 2, st.Length - 2)

            ' since quotes can occur within strings if they are doubled up, remove all the doubled up quotes,
            ' then see if there are any single quotes left. If there are, the string is not a valid string literal
            st = Replace(st, "''", "")

            If InStr(st, "'") > 0 Then
                Return False
            End If

            Return True

        Catch ex As Exception
            HandleException(ex)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds an if header for one Case label. A range using To becomes &gt;= and &lt;= tests, or
    ''' string.Compare tests when both bounds are string literals. A label starting with a
    ''' relational operator is appended to the selection expression. Everything else, single tokens
    ''' included, goes to MakeIfStatementGeneralCase.
    ''' </summary>
    Public Function MakeIfStatementFromCase(ByVal sl As SelectLine, ByVal passedCaseExp As String) As String

        ' The challenge here is that a case statement such as
        ' Case 1 To 5
        ' must be converted to
        ' if select_exp >= 1 and select_exp <= 5

        ' so we need to parse the case to find all the conditions in the case, e.g.
        ' Case 1, 5, 7 to 10 is three conditions
        Dim selectExp, t As String
        ' This runs before the Try, so a failure here reaches the caller; the fallback in the
        ' Catch needs t.
        t = sl.Expression.ToTargetLanguage("")
        selectExp = passedCaseExp.Trim


        Try

            ' Joins a sign to its operand so "- 1 To 5" does not produce a separate "-" token; Mid
            ' from 3 skips the sign and the space.
            If selectExp Like "- *" Then
                selectExp = "-" & Mid(selectExp, 3)
            End If

            If selectExp Like "+ *" Then
                selectExp = "+" & Mid(selectExp, 3)
            End If

            Dim s() As String

            ' A quoted literal stays one token even when it contains spaces.
            If IsStringLiteral(selectExp) OrElse IsCharLiteral(selectExp) Then
                ReDim s(0)
                s(0) = selectExp
            Else
                s = Split(selectExp, " ")
            End If


            If UBound(s) = 0 Then
                ' trivial case, one condition only
                Return MakeIfStatementGeneralCase(sl, t, selectExp, s)
            End If

            ' this code deals with ranges. If there is a range, combine all pieces to form a long Condition
            Dim rangeBegin As String = ""
            Dim rangeEnd As String = ""
            Dim inRange As Boolean = False

            For i As Integer = 0 To UBound(s)

                ' To counts as the range keyword only between two other tokens, in any casing.
                ' Tokens before it form rangeBegin and tokens after it form rangeEnd, rejoined
                ' with single spaces.
                If s(i).ToUpper = "TO" AndAlso i < UBound(s) AndAlso i > 0 Then
                    inRange = True
                    Continue For
                End If

                If inRange Then
                    If rangeEnd = "" Then
                        rangeEnd = s(i)
                    Else
                        rangeEnd &= " " & s(i)
                    End If
                Else
                    If rangeBegin = "" Then
                        rangeBegin = s(i)
                    Else
                        rangeBegin &= " " & s(i)
                    End If
                End If
            Next

            If inRange Then
                If IsStringLiteral(rangeBegin) AndAlso IsStringLiteral(rangeEnd) Then
                    Return "if (string.Compare(" & t & ", " & rangeBegin & ") >=0 && string.Compare(" & t & ", " & rangeEnd & ") <=0)"
                End If
                ' With t = x, "1 To 5" gives if (x >= 1 && x <= 5).
                Return "if (" & t & " >= " & rangeBegin & " && " & t & " <= " & rangeEnd & ")"
            End If

            ' "> 3" splits into ">" and "3" and gives if (x > 3); the whole label is appended, not
            ' just s(0).
            If s(0) = ">" OrElse s(0) = "<" OrElse s(0) = "<=" OrElse s(0) = ">=" Then
                Return "if (" & t & " " & selectExp & ")"
            End If

            ' general case - lots of conditions
            Return MakeIfStatementGeneralCase(sl, t, selectExp, s)

        Catch ex As Exception
            HandleException(ex)
            ' If parsing fails, this falls back to a plain equality test against the whole label.
            Return "if (" & t & " == (" & selectExp & "))"

        End Try

    End Function

End Module
