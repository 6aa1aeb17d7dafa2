''' <summary>
''' Scans C# text (a target line or part of one) for identifiers, expressions and arguments. Strings,
''' verbatim and interpolated strings, character literals and bracket pairs are skipped as a whole,
''' and operators are weighed by C# precedence. Lengths count characters from the start of the text
''' (from the end for the Backwards functions).
''' </summary>
Public Module ModCSharpParsing

    ''' <summary>
    ''' C# operator precedence, loosest first. None means no operator.
    ''' </summary>
    Public Enum CSharpOperatorPrecedenceEnum
        None = 0
        Assignment = 1
        Conditional = 2
        NullCoalescing = 3
        ConditionalOr = 4
        ConditionalAnd = 5
        LogicalOr = 6
        LogicalXor = 7
        LogicalAnd = 8
        Equality = 9
        Relational = 10
        Shift = 11
        Additive = 12
        Multiplicative = 13
        Unary = 14
        Primary = 15
    End Enum

    ''' <summary>
    ''' Binary operators, longest first so that "&lt;&lt;=" is not read as "&lt;".
    ''' </summary>
    Private ReadOnly BinaryOperators() As String = {"<<=", ">>=", "??=", "=>", "==", "!=", "<=", ">=", "&&", "||", "??", "<<", ">>",
        "+=", "-=", "*=", "/=", "%=", "&=", "|=", "^=", "=", "<", ">", "+", "-", "*", "/", "%", "&", "|", "^", "?", ":"}

    Private Function OperatorPrecedence(ByVal op As String) As CSharpOperatorPrecedenceEnum
        Select Case op
            Case "=", "+=", "-=", "*=", "/=", "%=", "&=", "|=", "^=", "<<=", ">>=", "??=", "=>"
                Return CSharpOperatorPrecedenceEnum.Assignment
            Case "?", ":"
                Return CSharpOperatorPrecedenceEnum.Conditional
            Case "??"
                Return CSharpOperatorPrecedenceEnum.NullCoalescing
            Case "||"
                Return CSharpOperatorPrecedenceEnum.ConditionalOr
            Case "&&"
                Return CSharpOperatorPrecedenceEnum.ConditionalAnd
            Case "|"
                Return CSharpOperatorPrecedenceEnum.LogicalOr
            Case "^"
                Return CSharpOperatorPrecedenceEnum.LogicalXor
            Case "&"
                Return CSharpOperatorPrecedenceEnum.LogicalAnd
            Case "==", "!="
                Return CSharpOperatorPrecedenceEnum.Equality
            Case "<", ">", "<=", ">=", "is", "as"
                Return CSharpOperatorPrecedenceEnum.Relational
            Case "<<", ">>"
                Return CSharpOperatorPrecedenceEnum.Shift
            Case "+", "-"
                Return CSharpOperatorPrecedenceEnum.Additive
            Case "*", "/", "%"
                Return CSharpOperatorPrecedenceEnum.Multiplicative
            Case "!", "~", "++", "--"
                Return CSharpOperatorPrecedenceEnum.Unary
        End Select
        Return CSharpOperatorPrecedenceEnum.None
    End Function

    Private Function IsIdentifierChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c
    End Function

#Region "Literals and brackets"
    ''' <summary>
    ''' At a string or character literal starting at index i (0-based), returns the index just past
    ''' it; elsewhere returns i. Handles "..", @"..", $"..", $@"..", @$".." and '..'.
    ''' </summary>
    Private Function SkipLiteral(ByVal s As String, ByVal i As Integer) As Integer
        Dim n As Integer = s.Length
        Dim verbatim As Boolean = False
        Dim j As Integer = i
        Do While j < n AndAlso (s.Chars(j) = "@"c OrElse s.Chars(j) = "$"c) AndAlso j - i < 2
            If s.Chars(j) = "@"c Then verbatim = True
            j += 1
        Loop
        If j >= n Then Return i
        Dim q As Char = s.Chars(j)
        If q <> """"c AndAlso Not (q = "'"c AndAlso j = i) Then Return i
        j += 1
        Do While j < n
            Dim c As Char = s.Chars(j)
            If verbatim Then
                If c = """"c Then
                    If j + 1 < n AndAlso s.Chars(j + 1) = """"c Then
                        j += 2
                        Continue Do
                    End If
                    Return j + 1
                End If
            Else
                If c = "\"c Then
                    j += 2
                    Continue Do
                End If
                If c = q Then Return j + 1
            End If
            j += 1
        Loop
        Return n
    End Function

    ''' <summary>
    ''' At an opening bracket ( [ { at index i, returns the index of its closing bracket, skipping
    ''' literals and nested brackets; -1 when it isn't closed.
    ''' </summary>
    Private Function MatchingClose(ByVal s As String, ByVal i As Integer) As Integer
        Dim depth As Integer = 0
        Dim j As Integer = i
        Do While j < s.Length
            Dim k As Integer = SkipLiteral(s, j)
            If k > j Then
                j = k
                Continue Do
            End If
            Select Case s.Chars(j)
                Case "("c, "["c, "{"c
                    depth += 1
                Case ")"c, "]"c, "}"c
                    depth -= 1
                    If depth = 0 Then Return j
            End Select
            j += 1
        Loop
        Return -1
    End Function

    ''' <summary>
    ''' At a closing bracket at index i, returns the index of its opening bracket scanning backwards
    ''' (literals are recognised by their closing quote); -1 when there is none.
    ''' </summary>
    Private Function MatchingOpenBackwards(ByVal s As String, ByVal i As Integer) As Integer
        Dim depth As Integer = 0
        Dim j As Integer = i
        Do While j >= 0
            Dim c As Char = s.Chars(j)
            If c = """"c OrElse c = "'"c Then
                j = LiteralStartBackwards(s, j) - 1
                Continue Do
            End If
            Select Case c
                Case ")"c, "]"c, "}"c
                    depth += 1
                Case "("c, "["c, "{"c
                    depth -= 1
                    If depth = 0 Then Return j
            End Select
            j -= 1
        Loop
        Return -1
    End Function

    ''' <summary>
    ''' At the closing quote at index i, returns the index of the literal's first character
    ''' (including a leading @ or $).
    ''' </summary>
    Private Function LiteralStartBackwards(ByVal s As String, ByVal i As Integer) As Integer
        Dim q As Char = s.Chars(i)
        Dim j As Integer = i - 1
        Do While j >= 0
            If s.Chars(j) = q Then
                Dim backslashes As Integer = 0
                Dim k As Integer = j - 1
                Do While k >= 0 AndAlso s.Chars(k) = "\"c
                    backslashes += 1
                    k -= 1
                Loop
                If backslashes Mod 2 = 0 Then Exit Do
            End If
            j -= 1
        Loop
        If j < 0 Then Return 0
        Do While j > 0 AndAlso (s.Chars(j - 1) = "@"c OrElse s.Chars(j - 1) = "$"c)
            j -= 1
        Loop
        Return j
    End Function
#End Region

#Region "Identifiers"
    ''' <summary>
    ''' Length of the (dotted) identifier at the start of s: "this.ws.Range[a]" gives 13. Leading
    ''' blanks are not skipped; 0 when s doesn't start with an identifier.
    ''' </summary>
    Public Function IdentifierLength(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Dim i As Integer = 0
        Dim n As Integer = s.Length
        Do While i < n
            If IsIdentifierChar(s.Chars(i)) Then
                i += 1
            ElseIf s.Chars(i) = "."c AndAlso i > 0 AndAlso i + 1 < n AndAlso IsIdentifierChar(s.Chars(i + 1)) AndAlso Not Char.IsDigit(s.Chars(i - 1)) Then
                i += 1
            Else
                Exit Do
            End If
        Loop
        Return i
    End Function

    ''' <summary>
    ''' The (dotted) identifier at the start of s.
    ''' </summary>
    Public Function IdentifierStartingAt(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return Left(s, IdentifierLength(s))
    End Function

    ''' <summary>
    ''' Length of the (dotted) identifier that ends s, a trailing dot included: "x = Form1." gives 6.
    ''' </summary>
    Public Function IdentifierLengthBackwards(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Dim i As Integer = s.Length - 1
        Do While i >= 0 AndAlso (IsIdentifierChar(s.Chars(i)) OrElse s.Chars(i) = "."c)
            i -= 1
        Loop
        Return s.Length - 1 - i
    End Function
#End Region

#Region "Expressions"
    ''' <summary>
    ''' Length of the expression at the start of s. The expression ends at a ',' ';' or closing
    ''' bracket outside brackets and literals, or at a binary operator whose precedence is at most
    ''' minimumPrecedence (None: no operator ends it). Trailing blanks are not counted.
    ''' "a + b * c - d" with Additive gives 1; with None the whole text.
    ''' </summary>
    Public Function ExpressionLength(ByVal s As String, Optional ByVal minimumPrecedence As CSharpOperatorPrecedenceEnum = CSharpOperatorPrecedenceEnum.None) As Integer
        If s Is Nothing Then Return 0
        Dim n As Integer = s.Length
        Dim i As Integer = 0
        Dim lastEnd As Integer = 0
        Dim openConditionals As Integer = 0

        Do
            ' One operand: prefix operators, a primary expression and its postfix parts.
            i = SkipBlanks(s, i)
            i = ScanUnary(s, i)
            If i = -1 Then Exit Do
            lastEnd = i

            ' A binary operator, or the end of the expression.
            Dim j As Integer = SkipBlanks(s, i)
            If j >= n Then Exit Do
            Dim op As String = BinaryOperatorAt(s, j)
            If op = "" Then Exit Do
            If op = ":" Then
                If openConditionals = 0 Then Exit Do
            End If
            Dim prec As CSharpOperatorPrecedenceEnum = OperatorPrecedence(op)
            If minimumPrecedence <> CSharpOperatorPrecedenceEnum.None AndAlso prec <= minimumPrecedence Then Exit Do
            If op = "?" Then openConditionals += 1
            If op = ":" Then openConditionals -= 1
            i = j + op.Length
            If op = "is" OrElse op = "as" Then
                ' The right side is a type.
                i = SkipBlanks(s, i)
                Dim k As Integer = ScanType(s, i)
                If k = i Then Exit Do
                lastEnd = k
                i = k
                j = SkipBlanks(s, i)
                If j >= n OrElse BinaryOperatorAt(s, j) = "" Then Exit Do
                ' Go on with the operator after the type.
                op = BinaryOperatorAt(s, j)
                prec = OperatorPrecedence(op)
                If op = ":" AndAlso openConditionals = 0 Then Exit Do
                If minimumPrecedence <> CSharpOperatorPrecedenceEnum.None AndAlso prec <= minimumPrecedence Then Exit Do
                If op = "?" Then openConditionals += 1
                If op = ":" Then openConditionals -= 1
                i = j + op.Length
            End If
        Loop
        Return lastEnd
    End Function

    ''' <summary>
    ''' The expression at the start of s (see ExpressionLength).
    ''' </summary>
    Public Function ExpressionStartingAt(ByVal s As String, Optional ByVal minimumPrecedence As CSharpOperatorPrecedenceEnum = CSharpOperatorPrecedenceEnum.None) As String
        If s Is Nothing Then Return ""
        Return Left(s, ExpressionLength(s, minimumPrecedence))
    End Function

    ''' <summary>
    ''' Length of the expression up to the first &amp;&amp; or || (or looser operator) outside
    ''' brackets.
    ''' </summary>
    Public Function ExpressionLengthUntilBoolOperator(ByVal s As String) As Integer
        Return ExpressionLength(s, CSharpOperatorPrecedenceEnum.ConditionalAnd)
    End Function

    ''' <summary>
    ''' Length of a boolean operand at the start of s: it ends at a logical (&amp; ^ | &amp;&amp; ||),
    ''' conditional or assignment operator.
    ''' </summary>
    Public Function BooleanExpressionLength(ByVal s As String) As Integer
        Return ExpressionLength(s, CSharpOperatorPrecedenceEnum.LogicalAnd)
    End Function

    ''' <summary>
    ''' Length of the method group at the start of s: leading blanks and a chain of member accesses,
    ''' calls and indexers, with no operator. "x.ToString + y" gives 10.
    ''' </summary>
    Public Function MethodExpressionLength(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Dim i As Integer = SkipBlanks(s, 0)
        Dim k As Integer = ScanPrimary(s, i)
        If k = -1 Then Return 0
        Return k
    End Function

    ''' <summary>
    ''' Length of the primary expression that ends s, a trailing dot included: "x = a.b(1)." gives 7.
    ''' </summary>
    Public Function ExpressionLengthBackwards(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Dim i As Integer = s.Length - 1
        Do While i >= 0
            Dim c As Char = s.Chars(i)
            If IsIdentifierChar(c) OrElse c = "."c Then
                i -= 1
            ElseIf c = ")"c OrElse c = "]"c Then
                Dim o As Integer = MatchingOpenBackwards(s, i)
                If o < 0 Then Exit Do
                i = o - 1
                ' A cast or parenthesised expression stands alone; a call or indexer continues.
                If c = ")"c AndAlso (i < 0 OrElse Not (IsIdentifierChar(s.Chars(i)) OrElse s.Chars(i) = ">"c OrElse s.Chars(i) = "]"c OrElse s.Chars(i) = ")"c)) Then Exit Do
            ElseIf c = """"c OrElse c = "'"c Then
                i = LiteralStartBackwards(s, i) - 1
                Exit Do
            ElseIf c = ">"c Then
                ' Type arguments of a generic method: Foo<int>(x).
                Dim o As Integer = InStrRev(s, "<", i + 1) - 1
                If o <= 0 OrElse Not IsTypeArgumentList(Mid(s, o + 2, i - o - 1)) Then Exit Do
                i = o - 1
            Else
                Exit Do
            End If
        Loop
        Return s.Length - 1 - i
    End Function

    ''' <summary>
    ''' Length of the argument at the start of s: up to the first ',' outside brackets and literals or
    ''' the first unmatched closing bracket; the whole length when there is neither. "a(b,c), d"
    ''' gives 6.
    ''' </summary>
    Public Function ArgLength(ByVal s As String) As Integer
        If s Is Nothing Then Return 0
        Dim depth As Integer = 0
        Dim i As Integer = 0
        Do While i < s.Length
            Dim k As Integer = SkipLiteral(s, i)
            If k > i Then
                i = k
                Continue Do
            End If
            Select Case s.Chars(i)
                Case "("c, "["c, "{"c
                    depth += 1
                Case ")"c, "]"c, "}"c
                    depth -= 1
                    If depth < 0 Then Return i
                Case ","c
                    If depth = 0 Then Return i
            End Select
            i += 1
        Loop
        Return s.Length
    End Function

    ''' <summary>
    ''' The precedence of the operator that ends s (blanks ignored): "x = " gives Assignment, "a + "
    ''' Additive, "!" Unary; None when s doesn't end in an operator.
    ''' </summary>
    Public Function CSharpOperatorPrecedenceEndingAt(ByVal s As String) As CSharpOperatorPrecedenceEnum
        If s Is Nothing Then Return CSharpOperatorPrecedenceEnum.None
        Dim t As String = s.TrimEnd
        If t = "" Then Return CSharpOperatorPrecedenceEnum.None
        ' The words is/as.
        For Each w As String In {"is", "as"}
            If t = w OrElse t.EndsWith(" " & w, StringComparison.Ordinal) OrElse t.EndsWith(")" & w, StringComparison.Ordinal) Then
                Return CSharpOperatorPrecedenceEnum.Relational
            End If
        Next
        If t.EndsWith("++", StringComparison.Ordinal) OrElse t.EndsWith("--", StringComparison.Ordinal) Then Return CSharpOperatorPrecedenceEnum.None
        For Each op As String In BinaryOperators
            If t.EndsWith(op, StringComparison.Ordinal) Then
                If op = ":" AndAlso InStr(t, "?") = 0 Then Return CSharpOperatorPrecedenceEnum.None
                ' "x = -" or "(-": a unary sign.
                If (op = "+" OrElse op = "-" OrElse op = "&" OrElse op = "*") Then
                    Dim before As String = Left(t, t.Length - 1).TrimEnd
                    If before = "" OrElse BinaryOperatorEndingAt(before) OrElse before.EndsWith("(", StringComparison.Ordinal) OrElse before.EndsWith(",", StringComparison.Ordinal) Then
                        Return CSharpOperatorPrecedenceEnum.Unary
                    End If
                End If
                Return OperatorPrecedence(op)
            End If
        Next
        If t.EndsWith("!", StringComparison.Ordinal) OrElse t.EndsWith("~", StringComparison.Ordinal) Then Return CSharpOperatorPrecedenceEnum.Unary
        Return CSharpOperatorPrecedenceEnum.None
    End Function

    Private Function BinaryOperatorEndingAt(ByVal t As String) As Boolean
        For Each op As String In BinaryOperators
            If t.EndsWith(op, StringComparison.Ordinal) Then Return True
        Next
        Return False
    End Function
#End Region

#Region "Scanner"
    Private Function SkipBlanks(ByVal s As String, ByVal i As Integer) As Integer
        Do While i < s.Length AndAlso Char.IsWhiteSpace(s.Chars(i))
            i += 1
        Loop
        Return i
    End Function

    ''' <summary>
    ''' The binary operator at index i, or "" (also for the start of a comment).
    ''' </summary>
    Private Function BinaryOperatorAt(ByVal s As String, ByVal i As Integer) As String
        If Mid(s, i + 1, 2) = "//" OrElse Mid(s, i + 1, 2) = "/*" Then Return ""
        For Each w As String In {"is", "as"}
            If Mid(s, i + 1, 2) = w AndAlso (i + 2 >= s.Length OrElse Not IsIdentifierChar(s.Chars(i + 2))) Then Return w
        Next
        For Each op As String In BinaryOperators
            If String.CompareOrdinal(s, i, op, 0, op.Length) = 0 Then Return op
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Scans prefix operators (! ~ - + ++ -- casts, await, new, ref/out) and a primary expression
    ''' from i; returns the index after it, -1 when there is no operand.
    ''' </summary>
    Private Function ScanUnary(ByVal s As String, ByVal i As Integer) As Integer
        Dim n As Integer = s.Length
        Do
            i = SkipBlanks(s, i)
            If i >= n Then Return -1
            Dim c As Char = s.Chars(i)
            If Mid(s, i + 1, 2) = "++" OrElse Mid(s, i + 1, 2) = "--" Then
                i += 2
            ElseIf c = "!"c OrElse c = "~"c OrElse c = "-"c OrElse c = "+"c OrElse c = "&"c OrElse c = "*"c Then
                i += 1
            ElseIf c = "("c Then
                ' A cast (T)x: a type in brackets followed by an operand.
                Dim close As Integer = MatchingClose(s, i)
                If close < 0 Then Return -1
                Dim inner As String = Mid(s, i + 2, close - i - 1).Trim
                Dim after As Integer = SkipBlanks(s, close + 1)
                If inner <> "" AndAlso ScanType(inner, 0) = inner.Length AndAlso after < n AndAlso StartsOperand(s, after) Then
                    i = close + 1
                Else
                    Return ScanPrimary(s, i)
                End If
            Else
                Dim word As String = IdentifierWordAt(s, i)
                If (word = "await" OrElse word = "ref" OrElse word = "out" OrElse word = "in") AndAlso StartsOperand(s, SkipBlanks(s, i + word.Length)) Then
                    i += word.Length
                Else
                    Return ScanPrimary(s, i)
                End If
            End If
        Loop
    End Function

    Private Function IdentifierWordAt(ByVal s As String, ByVal i As Integer) As String
        Dim j As Integer = i
        Do While j < s.Length AndAlso IsIdentifierChar(s.Chars(j))
            j += 1
        Loop
        Return Mid(s, i + 1, j - i)
    End Function

    ''' <summary>
    ''' True when an operand can start at index i.
    ''' </summary>
    Private Function StartsOperand(ByVal s As String, ByVal i As Integer) As Boolean
        If i >= s.Length Then Return False
        Dim c As Char = s.Chars(i)
        If IsIdentifierChar(c) OrElse c = "("c OrElse c = """"c OrElse c = "'"c OrElse c = "$"c OrElse c = "!"c OrElse c = "~"c Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Scans a primary expression from i: a literal, identifier (with type arguments), bracketed
    ''' expression or new-expression, followed by member accesses, calls, indexers, ++/--, ! and
    ''' initializer braces after new. Returns the index after it, -1 when there is none.
    ''' </summary>
    Private Function ScanPrimary(ByVal s As String, ByVal i As Integer) As Integer
        Dim n As Integer = s.Length
        If i >= n Then Return -1
        Dim c As Char = s.Chars(i)
        Dim isNew As Boolean = False
        Dim k As Integer = SkipLiteral(s, i)
        If k > i Then
            i = k
        ElseIf c = "("c OrElse c = "["c OrElse c = "{"c Then
            Dim close As Integer = MatchingClose(s, i)
            If close < 0 Then Return -1
            i = close + 1
        ElseIf IsIdentifierChar(c) Then
            Dim word As String = IdentifierWordAt(s, i)
            If word = "new" Then
                isNew = True
                i = SkipBlanks(s, i + 3)
                ' new T(...), new T[] {...}, new {...}, new[] {...}
                If i < n AndAlso IsIdentifierChar(s.Chars(i)) Then
                    i = ScanType(s, i)
                End If
            ElseIf Char.IsDigit(c) Then
                ' A number, with a fraction, exponent or suffix.
                Do While i < n AndAlso (IsIdentifierChar(s.Chars(i)) OrElse (s.Chars(i) = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s.Chars(i + 1))))
                    i += 1
                Loop
            Else
                i += word.Length
                i = SkipTypeArguments(s, i)
            End If
        Else
            Return -1
        End If

        ' Postfix parts.
        Do While i < n
            c = s.Chars(i)
            If c = "."c AndAlso i + 1 < n AndAlso IsIdentifierChar(s.Chars(i + 1)) Then
                i += 1
                i += IdentifierWordAt(s, i).Length
                i = SkipTypeArguments(s, i)
            ElseIf Mid(s, i + 1, 2) = "?." AndAlso i + 2 < n AndAlso IsIdentifierChar(s.Chars(i + 2)) Then
                i += 2
                i += IdentifierWordAt(s, i).Length
            ElseIf Mid(s, i + 1, 2) = "?[" Then
                Dim close As Integer = MatchingClose(s, i + 1)
                If close < 0 Then Exit Do
                i = close + 1
            ElseIf c = "("c OrElse c = "["c Then
                Dim close As Integer = MatchingClose(s, i)
                If close < 0 Then Exit Do
                i = close + 1
            ElseIf c = "{"c AndAlso isNew Then
                Dim close As Integer = MatchingClose(s, i)
                If close < 0 Then Exit Do
                i = close + 1
            ElseIf (Mid(s, i + 1, 2) = "++" OrElse Mid(s, i + 1, 2) = "--") AndAlso Not StartsOperand(s, SkipBlanks(s, i + 2)) Then
                i += 2
            ElseIf c = "!"c AndAlso Mid(s, i + 1, 2) <> "!=" Then
                i += 1
            ElseIf isNew AndAlso Char.IsWhiteSpace(c) Then
                ' new T { ... } with a blank before the initializer.
                Dim j As Integer = SkipBlanks(s, i)
                If j < n AndAlso s.Chars(j) = "{"c Then
                    i = j
                Else
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        Return i
    End Function

    ''' <summary>
    ''' Skips type arguments &lt;...&gt; at i when they hold only a type list and a call, member
    ''' access or end follows; otherwise returns i (a less-than operator).
    ''' </summary>
    Private Function SkipTypeArguments(ByVal s As String, ByVal i As Integer) As Integer
        If i >= s.Length OrElse s.Chars(i) <> "<"c Then Return i
        Dim depth As Integer = 0
        Dim j As Integer = i
        Do While j < s.Length
            Dim c As Char = s.Chars(j)
            If c = "<"c Then
                depth += 1
            ElseIf c = ">"c Then
                depth -= 1
                If depth = 0 Then Exit Do
            ElseIf Not (IsIdentifierChar(c) OrElse c = "."c OrElse c = ","c OrElse c = " "c OrElse c = "["c OrElse c = "]"c OrElse c = "?"c) Then
                Return i
            End If
            j += 1
        Loop
        If j >= s.Length Then Return i
        Dim nextIndex As Integer = j + 1
        If nextIndex >= s.Length Then Return nextIndex
        Dim nc As Char = s.Chars(nextIndex)
        If nc = "("c OrElse nc = "."c OrElse nc = ")"c OrElse nc = ";"c OrElse nc = ","c OrElse nc = "["c OrElse nc = " "c OrElse nc = "{"c Then
            Return nextIndex
        End If
        Return i
    End Function

    Private Function IsTypeArgumentList(ByVal inner As String) As Boolean
        If inner.Trim = "" Then Return False
        For Each c As Char In inner
            If Not (IsIdentifierChar(c) OrElse c = "."c OrElse c = ","c OrElse c = " "c OrElse c = "["c OrElse c = "]"c OrElse c = "?"c OrElse c = "<"c OrElse c = ">"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Scans a type name from i: dotted identifier, type arguments, ? and array ranks. Returns the
    ''' index after it (i when there is none).
    ''' </summary>
    Private Function ScanType(ByVal s As String, ByVal i As Integer) As Integer
        Dim n As Integer = s.Length
        Dim j As Integer = i + IdentifierLength(Mid(s, i + 1))
        If j = i Then Return i
        If j < n AndAlso s.Chars(j) = "<"c Then
            Dim depth As Integer = 0
            Dim k As Integer = j
            Do While k < n
                If s.Chars(k) = "<"c Then depth += 1
                If s.Chars(k) = ">"c Then
                    depth -= 1
                    If depth = 0 Then Exit Do
                End If
                If Not (IsIdentifierChar(s.Chars(k)) OrElse ".,<> []?".IndexOf(s.Chars(k)) >= 0) Then Return j
                k += 1
            Loop
            If k < n Then j = k + 1
        End If
        Do While j < n
            If s.Chars(j) = "?"c AndAlso (j + 1 >= n OrElse s.Chars(j + 1) <> "?"c AndAlso s.Chars(j + 1) <> "."c) AndAlso Not StartsOperand(s, SkipBlanks(s, j + 1)) Then
                j += 1
            ElseIf s.Chars(j) = "["c Then
                Dim close As Integer = MatchingClose(s, j)
                If close < 0 OrElse Mid(s, j + 2, close - j - 1).Replace(",", "").Trim <> "" Then Exit Do
                j = close + 1
            Else
                Exit Do
            End If
        Loop
        Return j
    End Function
#End Region

End Module
