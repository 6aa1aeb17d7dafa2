Imports System.Text.RegularExpressions

''' <summary>
''' The C# line rules behind ModCDll.ClassifyTargetLine, used to format converted code. A line is read
''' by its first keyword after any modifiers; a declaration without a keyword of its own is told apart by
''' the two significant lines after it (a "{" followed by get/set makes a property, by add/remove an event,
''' otherwise a method when it has a parameter list). Closing braces get their END_ type later, from the
''' line they close (ModFormatCSharpLines.ClassifyTargetLines).
''' </summary>
Friend Module CDllTargetLineClassifier

    Private ReadOnly CSharpModifiers As String() = {
        "public", "private", "protected", "internal", "static", "abstract", "sealed", "partial", "virtual",
        "override", "readonly", "extern", "unsafe", "volatile", "async", "implicit", "explicit"}

    ''' <summary>
    ''' Returns the TargetLineType of a C# line given the next two significant lines (either may be "").
    ''' </summary>
    Friend Function TargetLineTypeOfText(ByVal line As String, ByVal nextLine As String, ByVal nextLine2 As String) As TargetLineType
        Dim s As String = If(line, "").Trim
        Dim s2 As String = If(nextLine, "").Trim
        Dim s3 As String = If(nextLine2, "").Trim

        If s.Length = 0 Then Return TargetLineType.BLANK
        If s.StartsWith("//") OrElse s.StartsWith("/*") Then Return TargetLineType.COMMENT
        If s.StartsWith("#") Then Return TargetLineType.CONDITIONAL_COMPILATION
        If s = "{" Then Return TargetLineType.STARTING_BRACKET

        Dim code As String = CodeBeforeComment(s)
        ' "}", "} while (x);", "});" close the innermost open block.
        If code.StartsWith("}") Then Return TargetLineType.ENDING_BRACKET

        ' First word after the modifiers; "new" is a modifier only after another one ("public new void").
        Dim rest As String = code
        Dim word As String = LeadingWord(rest)
        Dim hasModifier As Boolean = False
        Do While (Array.IndexOf(CSharpModifiers, word) >= 0 OrElse (hasModifier AndAlso word = "new")) AndAlso
                 rest.Length > 0 AndAlso Char.IsWhiteSpace(rest(0))
            hasModifier = True
            rest = rest.TrimStart
            word = LeadingWord(rest)
        Loop
        Dim afterWord As String = rest.TrimStart
        Dim alone As Boolean = afterWord.Length = 0 OrElse afterWord.StartsWith("{")

        Select Case word
            Case "if"
                Return TargetLineType.IF
            Case "else"
                Return TargetLineType.ELSE
            Case "switch"
                Return TargetLineType.SWITCH
            Case "case"
                Return TargetLineType.CASE
            Case "default"
                If afterWord.StartsWith(":") Then Return TargetLineType.DEFAULT
            Case "for"
                Return TargetLineType.FOR
            Case "foreach"
                Return TargetLineType.FOREACH
            Case "while"
                ' The while that ends a do block stands alone with its semicolon.
                If code.EndsWith(";") Then Return TargetLineType.WHILE_END_DO
                Return TargetLineType.WHILE
            Case "do"
                Return TargetLineType.DO
            Case "try"
                Return TargetLineType.TRY
            Case "catch"
                Return TargetLineType.CATCH
            Case "finally"
                Return TargetLineType.FINALLY
            Case "using"
                ' A using statement; "using System;" is a directive, not a block.
                If afterWord.StartsWith("(") Then Return TargetLineType.USING
            Case "lock"
                Return TargetLineType.LOCK
            Case "return"
                Return TargetLineType.RETURN
            Case "break"
                Return TargetLineType.BREAK
            Case "namespace"
                Return TargetLineType.NAMESPACE
            Case "class"
                Return TargetLineType.CLASS
            Case "struct"
                Return TargetLineType.STRUCT
            Case "interface"
                Return TargetLineType.INTERFACE
            Case "enum"
                Return TargetLineType.ENUM
            Case "event"
                Return TargetLineType.EVENT
            Case "get"
                If alone Then Return TargetLineType.PROPERTY_GET
            Case "set"
                If alone Then Return TargetLineType.PROPERTY_SET
            Case "add"
                If alone Then Return TargetLineType.EVENT_ADD
            Case "remove"
                If alone Then Return TargetLineType.EVENT_REMOVE
        End Select

        ' "retry:" labels the statement after it.
        If Regex.IsMatch(code, "^[\p{L}_][\p{L}\p{Nd}_]*:(\s|$)") Then Return TargetLineType.LABEL

        If s2 = "{" Then
            Dim next2Word As String = s3.Split(New Char() {" "c, "{"c})(0)
            If next2Word = "get" OrElse next2Word = "set" Then Return TargetLineType.PROPERTY
            If next2Word = "add" OrElse next2Word = "remove" Then Return TargetLineType.EVENT
            If Not code.EndsWith("=>") AndAlso Not code.Contains("=") AndAlso code.Contains("(") Then
                ' "Foo(int n) : base(n)", "T Get<T>() where T : new()"
                Return TargetLineType.METHOD
            End If
            If hasModifier AndAlso Not code.Contains("=") AndAlso Not code.EndsWith(";") Then Return TargetLineType.PROPERTY
        End If

        ' A line that opens its own brace balances it itself ("var a = new[] {", "x => {").
        If code.EndsWith("{") Then Return TargetLineType.UNDETERMINED
        ' "public int X { get; set; }" on one line.
        If code.EndsWith("}") AndAlso Regex.IsMatch(code, "\{\s*((public|private|protected|internal)\s+)?(get|set)\b") Then
            Return TargetLineType.PROPERTY
        End If

        Return TargetLineType.UNDETERMINED
    End Function

    ''' <summary>
    ''' Removes the leading identifier of text (updated to what follows it) and returns it.
    ''' </summary>
    Private Function LeadingWord(ByRef text As String) As String
        Dim m As Match = Regex.Match(text, "^@?[\p{L}_][\p{L}\p{Nd}_]*")
        If Not m.Success Then Return ""
        text = text.Substring(m.Length)
        Return m.Value
    End Function

    ''' <summary>
    ''' The line up to a "//" comment that is not inside a string or character literal, trimmed.
    ''' </summary>
    Private Function CodeBeforeComment(ByVal s As String) As String
        Dim quote As Char = Nothing
        Dim verbatim As Boolean = False
        Dim i As Integer = 0
        Do While i < s.Length
            Dim c As Char = s(i)
            If quote <> Nothing Then
                If c = "\"c AndAlso Not verbatim Then
                    i += 1
                ElseIf c = quote Then
                    If verbatim AndAlso i + 1 < s.Length AndAlso s(i + 1) = """"c Then
                        i += 1
                    Else
                        quote = Nothing
                    End If
                End If
            ElseIf c = """"c OrElse c = "'"c Then
                quote = c
                verbatim = (c = """"c AndAlso i > 0 AndAlso s(i - 1) = "@"c)
            ElseIf c = "/"c AndAlso i + 1 < s.Length AndAlso s(i + 1) = "/"c Then
                Return s.Substring(0, i).Trim
            End If
            i += 1
        Loop
        Return s.Trim
    End Function

End Module
