Imports System.Text.RegularExpressions

''' <summary>
''' The word lookup behind ModCDll.ClassifyToken, ModCDll.IntegerMatch and ModCDll.IsCSharpIdentifier.
''' A token's text gives its TokenTypes value: a VB keyword or operator, a numeric or date literal, a
''' built-in type name, or -1 for any other word (TokenClassifier.Classify2 then decides from context).
''' </summary>
Friend Module CDllTokenClassifier

    ''' <summary>
    ''' Set through ModCDll.SetIsVS2003. Words that became keywords after VS2003 are plain names then.
    ''' </summary>
    Private m_IsVS2003 As Boolean

    ''' <summary>
    ''' Type of the previous token looked up, so that a name right after Is or IsNot can be reported as
    ''' a possible type name (TypeOf x Is Foo); TokenClassifier.Classify2 checks for the TypeOf.
    ''' </summary>
    Private m_PreviousType As Integer = -1

    Private m_Words As Dictionary(Of String, TokenTypes)

    ''' <summary>
    ''' Keywords that VS2003 does not have (VS2005 and later, query words, Out, #Disable/#Enable).
    ''' </summary>
    Private ReadOnly NewerKeywords As TokenTypes() = {
        TokenTypes.CONTINUE, TokenTypes.USING, TokenTypes.OPERATOR, TokenTypes.PARTIAL, TokenTypes.OF,
        TokenTypes.ISNOT, TokenTypes.TRYCAST, TokenTypes.CUSTOM, TokenTypes.WIDENING, TokenTypes.NARROWING,
        TokenTypes.CUSHORT, TokenTypes.CUINT, TokenTypes.CULNG, TokenTypes.POUND_EXTERNAL_CHECKSUM,
        TokenTypes.FROM, TokenTypes.WHERE, TokenTypes.DISTINCT, TokenTypes.ORDER, TokenTypes.BY,
        TokenTypes.ASCENDING, TokenTypes.DESCENDING, TokenTypes.INTO, TokenTypes.AGGREGATE, TokenTypes.GROUP,
        TokenTypes.JOIN, TokenTypes.LINQ_EQUALS, TokenTypes.SKIP, TokenTypes.TAKE, TokenTypes.LET,
        TokenTypes.FUNC, TokenTypes.OUT, TokenTypes.POUND_DISABLE_TOKEN, TokenTypes.POUND_ENABLE_TOKEN}

    ''' <summary>
    ''' Built-in type keywords that have no keyword member of their own in TokenTypes.
    ''' </summary>
    Private ReadOnly TypeNameWords As String() = {
        "STRING", "OBJECT", "LONG", "DOUBLE", "DECIMAL", "DATE", "BYTE", "CHAR", "SBYTE", "USHORT",
        "UINTEGER", "ULONG"}

    Friend Property UseVS2003Keywords As Boolean
        Get
            Return m_IsVS2003
        End Get
        Set(ByVal value As Boolean)
            m_IsVS2003 = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the TokenTypes value of the token text, or -1 when the text is not a known word.
    ''' </summary>
    Friend Function TokenTypeOfWord(ByVal token As String) As Integer
        Dim result As Integer = LookUp(token)
        If result = -1 AndAlso (m_PreviousType = TokenTypes.IS OrElse m_PreviousType = TokenTypes.ISNOT) AndAlso
            IsVBName(token) Then
            result = TokenTypes.MAYBE_TYPE_NAME_TOKEN
        End If
        m_PreviousType = result
        Return result
    End Function

    Private Function LookUp(ByVal token As String) As Integer
        If token Is Nothing Then Return -1
        Dim s As String = token.Trim
        If s.Length = 0 Then Return -1
        ' "Integer?" names the nullable type; the "?" does not change the word.
        If s.Length > 1 AndAlso s.EndsWith("?") Then s = s.Substring(0, s.Length - 1)

        Dim t As TokenTypes
        If Words.TryGetValue(s, t) Then
            If m_IsVS2003 AndAlso Array.IndexOf(NewerKeywords, t) >= 0 Then Return -1
            Return t
        End If
        If Array.IndexOf(TypeNameWords, s.ToUpper) >= 0 Then Return TokenTypes.TYPE_NAME_TOKEN

        Return LiteralTypeOf(s)
    End Function

    ''' <summary>
    ''' Numeric and date literals: 12, 12L, -1, &amp;HFF, &amp;O17, 1.5, 1E+5, 2.5F, 1.5D, 3@, #1/2/2003#.
    ''' </summary>
    Private Function LiteralTypeOf(ByVal s As String) As Integer
        Const IntegerSuffix As String = "(US|UI|UL|S|I|L|%|&)?"
        Dim options As RegexOptions = RegexOptions.IgnoreCase
        If s.Length > 2 AndAlso s.StartsWith("#") AndAlso s.EndsWith("#") Then
            If IsDate(s.Substring(1, s.Length - 2)) Then Return TokenTypes.DATE_TOKEN
            Return -1
        End If
        If MatchesIntegerLiteral(s) Then Return TokenTypes.INTEGER_TOKEN
        If Regex.IsMatch(s, "^&H[0-9A-F]+" & IntegerSuffix & "$", options) Then Return TokenTypes.HEX_TOKEN
        If Regex.IsMatch(s, "^&O[0-7]+" & IntegerSuffix & "$", options) Then Return TokenTypes.OCTAL_TOKEN
        Const Mantissa As String = "^[+-]?(\d+\.?\d*|\.\d+)(E[+-]?\d+)?"
        If Regex.IsMatch(s, Mantissa & "[D@]$", options) Then Return TokenTypes.DECIMAL_TOKEN
        If Regex.IsMatch(s, Mantissa & "[FR!#]?$", options) Then Return TokenTypes.FLOATING_POINT_TOKEN
        Return -1
    End Function

    ''' <summary>
    ''' True for a decimal integer literal with an optional sign and type suffix (12, -3, 100L, 7US,
    ''' 5%); hexadecimal, octal and floating-point literals are not integers here.
    ''' </summary>
    Friend Function MatchesIntegerLiteral(ByVal term As String) As Boolean
        If term Is Nothing Then Return False
        Return Regex.IsMatch(term.Trim, "^[+-]?\d+(US|UI|UL|S|I|L|%|&)?$",
                           RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' True when str can name something in C#: a letter or underscore followed by letters, digits and
    ''' underscores, optionally escaped with a leading "@".
    ''' </summary>
    Friend Function MatchesCSharpIdentifier(ByVal str As String) As Boolean
        If str Is Nothing Then Return False
        Return Regex.IsMatch(str, "^@?[\p{L}_][\p{L}\p{Nd}_]*$")
    End Function

    Private Function IsVBName(ByVal s As String) As Boolean
        Return s IsNot Nothing AndAlso s.Length > 0 AndAlso (Char.IsLetter(s(0)) OrElse s(0) = "_"c OrElse s(0) = "["c)
    End Function

    Private ReadOnly Property Words As Dictionary(Of String, TokenTypes)
        Get
            If m_Words Is Nothing Then
                Dim w As New Dictionary(Of String, TokenTypes)(StringComparer.OrdinalIgnoreCase)
                ' Keywords whose text is their member name.
                For Each t As TokenTypes In {
                        TokenTypes.ADDHANDLER, TokenTypes.ADDRESSOF, TokenTypes.ALIAS, TokenTypes.ANDALSO, TokenTypes.AND,
                        TokenTypes.ANSI, TokenTypes.ASSEMBLY, TokenTypes.AS, TokenTypes.AUTO, TokenTypes.BINARY,
                        TokenTypes.BOOLEAN, TokenTypes.BYREF, TokenTypes.BYVAL, TokenTypes.CALL, TokenTypes.CASE,
                        TokenTypes.CATCH, TokenTypes.CBOOL, TokenTypes.CBYTE, TokenTypes.CCHAR, TokenTypes.CDATE,
                        TokenTypes.CDBL, TokenTypes.CDEC, TokenTypes.CINT, TokenTypes.CLASS, TokenTypes.CLNG,
                        TokenTypes.COBJ, TokenTypes.COMPARE, TokenTypes.CONST, TokenTypes.CSHORT, TokenTypes.CSNG,
                        TokenTypes.CSTR, TokenTypes.CTYPE, TokenTypes.DECLARE, TokenTypes.DEFAULT, TokenTypes.DELEGATE,
                        TokenTypes.DIM, TokenTypes.DIRECTCAST, TokenTypes.DO, TokenTypes.EACH, TokenTypes.ELSEIF,
                        TokenTypes.ELSE, TokenTypes.END, TokenTypes.ENUM, TokenTypes.ERASE, TokenTypes.ERROR,
                        TokenTypes.EVENT, TokenTypes.EXIT, TokenTypes.EXPLICIT, TokenTypes.EXTERNALSOURCE, TokenTypes.FALSE,
                        TokenTypes.FINALLY, TokenTypes.FOR, TokenTypes.FRIEND, TokenTypes.FUNCTION, TokenTypes.GET,
                        TokenTypes.GETTYPE, TokenTypes.GOSUB, TokenTypes.GOTO, TokenTypes.HANDLES, TokenTypes.IF,
                        TokenTypes.IMPLEMENTS, TokenTypes.IMPORTS, TokenTypes.INHERITS, TokenTypes.INTERFACE, TokenTypes.IN,
                        TokenTypes.IS, TokenTypes.LIB, TokenTypes.LIKE, TokenTypes.LOOP, TokenTypes.ME,
                        TokenTypes.MODULE, TokenTypes.MOD, TokenTypes.MUSTINHERIT, TokenTypes.MUSTOVERRIDE, TokenTypes.MYBASE,
                        TokenTypes.MYCLASS, TokenTypes.NAMESPACE, TokenTypes.NEW, TokenTypes.NEXT, TokenTypes.NOTHING,
                        TokenTypes.NOTINHERITABLE, TokenTypes.NOTOVERRIDABLE, TokenTypes.NOT, TokenTypes.OF, TokenTypes.OFF,
                        TokenTypes.ON, TokenTypes.OPTIONAL, TokenTypes.OPTION, TokenTypes.ORELSE, TokenTypes.OR,
                        TokenTypes.OVERLOADS, TokenTypes.OVERRIDABLE, TokenTypes.OVERRIDES, TokenTypes.PARAMARRAY, TokenTypes.PARTIAL,
                        TokenTypes.PRESERVE, TokenTypes.PRIVATE, TokenTypes.PROPERTY, TokenTypes.PROTECTED, TokenTypes.PUBLIC,
                        TokenTypes.RAISEEVENT, TokenTypes.READONLY, TokenTypes.REDIM, TokenTypes.REGION, TokenTypes.REMOVEHANDLER,
                        TokenTypes.[REM], TokenTypes.RESUME, TokenTypes.RETURN, TokenTypes.SELECT, TokenTypes.SET,
                        TokenTypes.SHADOWS, TokenTypes.SHARED, TokenTypes.SHORT, TokenTypes.SINGLE, TokenTypes.STATIC,
                        TokenTypes.STEP, TokenTypes.STOP, TokenTypes.STRICT, TokenTypes.STRUCTURE, TokenTypes.SUB,
                        TokenTypes.SYNCLOCK, TokenTypes.THEN, TokenTypes.THROW, TokenTypes.TO, TokenTypes.TRUE,
                        TokenTypes.TRY, TokenTypes.TYPEOF, TokenTypes.UNICODE, TokenTypes.UNTIL, TokenTypes.VARIANT,
                        TokenTypes.VBCRLF, TokenTypes.VBTAB, TokenTypes.WHEN, TokenTypes.WHILE, TokenTypes.WITHEVENTS,
                        TokenTypes.WITH, TokenTypes.WRITEONLY, TokenTypes.XOR, TokenTypes.CONTINUE, TokenTypes.OPERATOR,
                        TokenTypes.USING, TokenTypes.FINALIZE, TokenTypes.CUSTOM, TokenTypes.ISNOT, TokenTypes.TRYCAST,
                        TokenTypes.FROM, TokenTypes.WHERE, TokenTypes.DISTINCT, TokenTypes.ORDER, TokenTypes.BY,
                        TokenTypes.ASCENDING, TokenTypes.DESCENDING, TokenTypes.INTO, TokenTypes.AGGREGATE, TokenTypes.GROUP,
                        TokenTypes.JOIN, TokenTypes.SKIP, TokenTypes.TAKE, TokenTypes.LET, TokenTypes.FUNC,
                        TokenTypes.CULNG, TokenTypes.CUSHORT, TokenTypes.CUINT, TokenTypes.WIDENING, TokenTypes.NARROWING,
                        TokenTypes.OUT}
                    w.Add(t.ToString, t)
                Next
                w.Add("Integer", TokenTypes.INTEGER_VARIABLE_TYPE)
                w.Add("Equals", TokenTypes.LINQ_EQUALS)
                ' "Assembly :" inside an attribute is joined to "Assembly:" by the tokenizer.
                w.Add("Assembly:", TokenTypes.ASSEMBLY_ATTRIBUTE)
                w.Add("#Const", TokenTypes.POUND_CONST)
                w.Add("#ElseIf", TokenTypes.POUND_ELSEIF)
                w.Add("#Else", TokenTypes.POUND_ELSE)
                w.Add("#End", TokenTypes.POUND_END)
                w.Add("#ExternalSource", TokenTypes.POUND_EXTERNAL_SOURCE)
                w.Add("#ExternalChecksum", TokenTypes.POUND_EXTERNAL_CHECKSUM)
                w.Add("#If", TokenTypes.POUND_IF)
                w.Add("#Region", TokenTypes.POUND_REGION)
                w.Add("#Disable", TokenTypes.POUND_DISABLE_TOKEN)
                w.Add("#Enable", TokenTypes.POUND_ENABLE_TOKEN)
                w.Add("+=", TokenTypes.ADDITION_EQUALS)
                w.Add("+", TokenTypes.ADDITION)
                w.Add("}", TokenTypes.ARRAY_END)
                w.Add("{", TokenTypes.ARRAY_START)
                w.Add("\", TokenTypes.BACKSLASH)
                w.Add(":=", TokenTypes.COLON_EQUALS)
                w.Add(",", TokenTypes.COMMA)
                w.Add("&=", TokenTypes.CONCATENATION_EQUALS)
                w.Add("&", TokenTypes.CONCATENATION)
                w.Add("/=", TokenTypes.DIVISION_EQUALS)
                w.Add("/", TokenTypes.DIVISION)
                w.Add("=", TokenTypes.EQUALS)
                w.Add("^", TokenTypes.EXPONENT)
                w.Add("^=", TokenTypes.EXPONENT_EQUALS)
                w.Add(">=", TokenTypes.GREATER_THAN_EQUALS)
                w.Add(">", TokenTypes.GREATER_THAN)
                w.Add("(", TokenTypes.LEFT_PAREN)
                w.Add("<<", TokenTypes.LEFT_SHIFT)
                w.Add("<=", TokenTypes.LESS_THAN_EQUALS)
                w.Add("<", TokenTypes.LESS_THAN)
                w.Add("_", TokenTypes.LINE_CONTINUATION)
                w.Add("*=", TokenTypes.MULTIPLICATION_EQUALS)
                w.Add("*", TokenTypes.MULTIPLICATION)
                w.Add("<>", TokenTypes.NOT_EQUALS)
                w.Add(")", TokenTypes.RIGHT_PAREN)
                w.Add(">>", TokenTypes.RIGHT_SHIFT)
                w.Add("-=", TokenTypes.SUBTRACT_EQUALS)
                w.Add("-", TokenTypes.SUBTRACT)
                w.Add("<<=", TokenTypes.LEFT_SHIFT_EQUALS)
                w.Add(">>=", TokenTypes.RIGHT_SHIFT_EQUALS)
                m_Words = w
            End If
            Return m_Words
        End Get
    End Property

End Module
