Imports System.Text.RegularExpressions
Imports vbtocs

''' <summary>
''' The classifier behind ModCDll: words to TokenTypes, logical lines to LineTypes, C# lines to
''' TargetLineType.
''' </summary>
Public Class ClassifierTests

    ''' <summary>Each keyword member named by its word (operators such as ADDITION are symbols).</summary>
    <Fact>
    Public Sub EveryKeywordWordClassifiesToItsTokenType()
        ' These members are left out because their text is an operator symbol such as "+", not the
        ' lowercase word of the member name.
        Dim symbols = {TokenTypes.ADDITION, TokenTypes.BACKSLASH, TokenTypes.COMMA, TokenTypes.CONCATENATION,
                       TokenTypes.DIVISION, TokenTypes.EQUALS, TokenTypes.EXPONENT, TokenTypes.MULTIPLICATION, TokenTypes.SUBTRACT}
        For Each t As TokenTypes In [Enum].GetValues(GetType(TokenTypes))
            ' Only members before DECIMAL_TOKEN whose names are letters alone are checked, so
            ' INTEGER_VARIABLE_TYPE or LINQ_EQUALS are skipped; for example OPTION is expected to
            ' make "option" classify to CInt(TokenTypes.OPTION).
            If t < TokenTypes.DECIMAL_TOKEN AndAlso Regex.IsMatch(t.ToString, "^[A-Z]+$") AndAlso Not symbols.Contains(t) Then
                Assert.Equal(CInt(t), ModCDll.ClassifyToken(t.ToString.ToLower))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Literals keep their suffixes and signs ("-12L" is one INTEGER_TOKEN), a plain name such as
    ''' "counter" gives -1, and so does a bracketed keyword such as "[Dim]", which is a name rather
    ''' than the keyword.
    ''' </summary>
    <Theory>
    <InlineData("Integer", CInt(TokenTypes.INTEGER_VARIABLE_TYPE))>
    <InlineData("Equals", CInt(TokenTypes.LINQ_EQUALS))>
    <InlineData("Assembly:", CInt(TokenTypes.ASSEMBLY_ATTRIBUTE))>
    <InlineData("#Region", CInt(TokenTypes.POUND_REGION))>
    <InlineData("#End", CInt(TokenTypes.POUND_END))>
    <InlineData("+=", CInt(TokenTypes.ADDITION_EQUALS))>
    <InlineData("<>", CInt(TokenTypes.NOT_EQUALS))>
    <InlineData("String", CInt(TokenTypes.TYPE_NAME_TOKEN))>
    <InlineData("-12L", CInt(TokenTypes.INTEGER_TOKEN))>
    <InlineData("&HFF", CInt(TokenTypes.HEX_TOKEN))>
    <InlineData("&O17", CInt(TokenTypes.OCTAL_TOKEN))>
    <InlineData("1.5E+3", CInt(TokenTypes.FLOATING_POINT_TOKEN))>
    <InlineData("1.5D", CInt(TokenTypes.DECIMAL_TOKEN))>
    <InlineData("#1/2/2003#", CInt(TokenTypes.DATE_TOKEN))>
    <InlineData("counter", -1)>
    <InlineData("[Dim]", -1)>
    Public Sub WordsAndLiteralsClassify(word As String, expected As Integer)
        ' ClassifyToken depends on the token classified before it, as NameAfterIsMayBeATypeName
        ' shows, so "=" is classified first and every word here follows the same token, whatever
        ' test ran before.
        ModCDll.ClassifyToken("=")
        Assert.Equal(expected, ModCDll.ClassifyToken(word))
    End Sub

    <Fact>
    Public Sub NameAfterIsMayBeATypeName()
        ' "Is" is classified only to set the previous token; its own result is not checked.
        ModCDll.ClassifyToken("Is")
        Assert.Equal(CInt(TokenTypes.MAYBE_TYPE_NAME_TOKEN), ModCDll.ClassifyToken("Foo"))
        ' The same word classified a second time gives -1, because the token before it is now
        ' "Foo" rather than "Is".
        Assert.Equal(-1, ModCDll.ClassifyToken("Foo"))
    End Sub

    ''' <summary>
    ''' The token types PhysicalLine and TokenClassifier record for a line: comments, strings and a
    ''' leading attribute get their own types, other words their ClassifyToken value or a name.
    ''' </summary>
    Private Shared Function RecordedTypes(line As String) As TokenTypes()
        ' The list mirrors what the program records, so ClassifyLogicalLine sees token arrays like
        ' the real ones, built without running the program's line reader.
        Dim types As New List(Of TokenTypes)
        ' A blank line yields one BLANK_TOKEN, so the count passed on is 1, not 0.
        If line.Trim = "" Then Return {TokenTypes.BLANK_TOKEN}
        ' The alternatives are tried in order: a comment to the end of the line, a double-quoted
        ' string, the two-character operators before their single characters, single punctuation,
        ' then any run of other characters. For example, "On Error GoTo -1" gives On, Error, GoTo,
        ' "-" and "1", and "&HFF" stays one token.
        For Each m As Match In Regex.Matches(line, "'.*$|""[^""]*""|<>|\+=|&=|[(),={}<>+-]|[^\s(),={}<>+'""-]+")
            Dim w = m.Value
            If w.StartsWith("'") Then
                types.Add(TokenTypes.COMMENT_TOKEN)
            ElseIf w.StartsWith("""") Then
                types.Add(TokenTypes.STRING_TOKEN)
            ElseIf w = "<" AndAlso types.Count = 0 Then
                types.Add(TokenTypes.ATTRIBUTE_START_TOKEN)
            ElseIf w = ">" AndAlso types.Contains(TokenTypes.ATTRIBUTE_START_TOKEN) AndAlso Not types.Contains(TokenTypes.ATTRIBUTE_END_TOKEN) Then
                types.Add(TokenTypes.ATTRIBUTE_END_TOKEN)
            Else
                Dim t = ModCDll.ClassifyToken(w)
                ' An unknown word (-1) and a possible type name are both recorded as an identifier
                ' reference, so the MAYBE_TYPE_NAME_TOKEN state never reaches ClassifyLogicalLine.
                types.Add(If(t = -1 OrElse t = TokenTypes.MAYBE_TYPE_NAME_TOKEN, TokenTypes.IDENTIFIER_REFERENCE_TOKEN, CType(t, TokenTypes)))
            End If
        Next
        Return types.ToArray
    End Function

    ''' <summary>
    ''' The parent decides between readings of the same words. "Red" under SUB_LINE is a routine
    ''' call, but "Red = 2 ' first" under ENUM_LINE is an enum member. "a(i) = f(x = 1)" is an
    ''' assignment, while "Show(a = b)" is a call because its only "=" is inside parentheses.
    ''' </summary>
    <Theory>
    <InlineData("", LineTypes.UNDEFINED_LINE, LineTypes.BLANK_LINE)>
    <InlineData("' note", LineTypes.SUB_LINE, LineTypes.COMMENT_LINE)>
    <InlineData("<Serializable()>", LineTypes.UNDEFINED_LINE, LineTypes.ATTRIBUTE_LINE)>
    <InlineData("<Serializable()> Partial Public Class Foo(Of T)", LineTypes.NAMESPACE_LINE, LineTypes.CLASS_LINE)>
    <InlineData("Option Infer On", LineTypes.UNDEFINED_LINE, LineTypes.OPTION_INFER_LINE)>
    <InlineData("Public Enum Colors", LineTypes.CLASS_LINE, LineTypes.ENUM_LINE)>
    <InlineData("Red = 2 ' first", LineTypes.ENUM_LINE, LineTypes.ENUM_MEMBER_LINE)>
    <InlineData("End Enum", LineTypes.ENUM_LINE, LineTypes.END_ENUM_LINE)>
    <InlineData("Red", LineTypes.SUB_LINE, LineTypes.ROUTINECALL_LINE)>
    <InlineData("Private WithEvents btn As Button", LineTypes.CLASS_LINE, LineTypes.VARIABLE_DECLARATION_LINE)>
    <InlineData("Dim s As String = ""a""", LineTypes.SUB_LINE, LineTypes.VARIABLE_DECLARATION_LINE)>
    <InlineData("Private Const Max As Integer = 3", LineTypes.CLASS_LINE, LineTypes.CONSTANT_DECLARATION_LINE)>
    <InlineData("Public Sub New()", LineTypes.CLASS_LINE, LineTypes.CONSTRUCTOR_LINE)>
    <InlineData("Protected Overrides Sub Finalize()", LineTypes.CLASS_LINE, LineTypes.DESTRUCTOR_LINE)>
    <InlineData("Public Iterator Function Items() As IEnumerable", LineTypes.CLASS_LINE, LineTypes.FUNCTION_LINE)>
    <InlineData("Default Public ReadOnly Property Item(i As Integer) As T", LineTypes.CLASS_LINE, LineTypes.PROPERTY_LINE)>
    <InlineData("Get", LineTypes.PROPERTY_LINE, LineTypes.PROPERTY_GET_LINE)>
    <InlineData("Set(ByVal value As Integer)", LineTypes.PROPERTY_LINE, LineTypes.PROPERTY_SET_LINE)>
    <InlineData("Public Custom Event Changed As EventHandler", LineTypes.CLASS_LINE, LineTypes.CUSTOMEVENT_LINE)>
    <InlineData("AddHandler(ByVal value As EventHandler)", LineTypes.CUSTOMEVENT_LINE, LineTypes.CUSTOM_ADD_HANDLER_LINE)>
    <InlineData("AddHandler b.Click, AddressOf OnClick", LineTypes.SUB_LINE, LineTypes.ADD_HANDLER_LINE)>
    <InlineData("RaiseEvent Changed(Me, e)", LineTypes.SUB_LINE, LineTypes.RAISE_EVENT_LINE)>
    <InlineData("Private Declare Function Tick Lib ""k"" () As Integer", LineTypes.MODULE_LINE, LineTypes.EXTERNAL_FUNCTION_LINE)>
    <InlineData("a(i) = f(x = 1)", LineTypes.SUB_LINE, LineTypes.ASSIGNMENT_LINE)>
    <InlineData("total += 1", LineTypes.FOR_LINE, LineTypes.ASSIGNMENT_LINE)>
    <InlineData("Show(a = b)", LineTypes.SUB_LINE, LineTypes.ROUTINECALL_LINE)>
    <InlineData("Retry:", LineTypes.SUB_LINE, LineTypes.LABEL_LINE)>
    <InlineData("If x = 1 Then", LineTypes.SUB_LINE, LineTypes.IF_THEN_LINE)>
    <InlineData("ElseIf x = 2 Then", LineTypes.IF_THEN_LINE, LineTypes.ELSE_IF_LINE)>
    <InlineData("Else", LineTypes.IF_THEN_LINE, LineTypes.ELSE_LINE)>
    <InlineData("End If", LineTypes.ELSE_LINE, LineTypes.END_IF_LINE)>
    <InlineData("Case 1, 2", LineTypes.SELECT_LINE, LineTypes.CASE_LINE)>
    <InlineData("For Each c In cs", LineTypes.SUB_LINE, LineTypes.FOR_EACH_LINE)>
    <InlineData("Do While x", LineTypes.SUB_LINE, LineTypes.WHILE_LINE)>
    <InlineData("Catch ex As Exception", LineTypes.TRY_LINE, LineTypes.CATCH_LINE)>
    <InlineData("Using r As New Reader(f)", LineTypes.SUB_LINE, LineTypes.USING_LINE)>
    <InlineData("Exit Sub", LineTypes.SUB_LINE, LineTypes.EXIT_SUB_LINE)>
    <InlineData("End Sub", LineTypes.SUB_LINE, LineTypes.END_SUB_LINE)>
    <InlineData("End", LineTypes.SUB_LINE, LineTypes.END_LINE)>
    <InlineData("On Error GoTo -1", LineTypes.SUB_LINE, LineTypes.ON_ERROR_GOTO_MINUS_ONE_LINE)>
    <InlineData("On Error GoTo Handler", LineTypes.SUB_LINE, LineTypes.ON_ERROR_GOTO_LINE)>
    <InlineData("#End Region", LineTypes.CLASS_LINE, LineTypes.END_REGION_LINE)>
    <InlineData("#If DEBUG Then", LineTypes.ENUM_LINE, LineTypes.CONDITIONAL_IF_THEN_LINE)>
    Public Sub LinesClassifyUnderTheirParent(line As String, parent As LineTypes, expected As LineTypes)
        ' The whole array length is passed as the token count, so comment and string tokens are
        ' counted too.
        Dim types = RecordedTypes(line)
        Try
            Assert.Equal(expected, ModCDll.ClassifyLogicalLine(types, parent, types.Length, line))
        Finally
            ' This runs in Finally, even when the assertion fails, so module state changed by one
            ' case is reset before the next. Because of that, enum-member cases must name
            ' ENUM_LINE as their parent themselves.
            ModCDll.SetInEnumOff()
        End Try
    End Sub

    ''' <summary>
    ''' TokenClassifier.Classify2 records a contextual keyword whose check fails, then the same token
    ''' again as a name; Compare and Finalize are always recorded both ways.
    ''' </summary>
    <Fact>
    Public Sub KeywordRecordedTwiceCountsOnce()
        ' Four types for three words: COMPARE is followed by the same token again as a name. The
        ' line is still expected to be OPTION_COMPARE_LINE, with a count of 4.
        Dim compare = {TokenTypes.OPTION, TokenTypes.COMPARE, TokenTypes.IDENTIFIER_REFERENCE_TOKEN, TokenTypes.BINARY}
        Assert.Equal(LineTypes.OPTION_COMPARE_LINE, ModCDll.ClassifyLogicalLine(compare, LineTypes.UNDEFINED_LINE, 4, "Option Compare Binary"))
        ' "order" is recorded as ORDER and then as a name, and the line must still classify as an
        ' assignment, so the duplicate must not make it an ORDER clause.
        Dim order = {TokenTypes.ORDER, TokenTypes.IDENTIFIER_REFERENCE_TOKEN, TokenTypes.EQUALS, TokenTypes.INTEGER_TOKEN}
        Assert.Equal(LineTypes.ASSIGNMENT_LINE, ModCDll.ClassifyLogicalLine(order, LineTypes.SUB_LINE, 4, "order = 1"))
    End Sub

    ''' <summary>
    ''' The two following lines let a header be told apart by the "{" after it, so a method or class
    ''' header followed by "{" is classified as such. "public int X { get; set; }" is a PROPERTY
    ''' with nothing after it. "using System;" is UNDETERMINED, unlike "using(...)", and a lambda
    ''' header stays UNDETERMINED even when "{" follows.
    ''' </summary>
    <Theory>
    <InlineData("", "", "", TargetLineType.BLANK)>
    <InlineData("// if (x)", "", "", TargetLineType.COMMENT)>
    <InlineData("{", "", "", TargetLineType.STARTING_BRACKET)>
    <InlineData("} while (x);", "", "", TargetLineType.ENDING_BRACKET)>
    <InlineData("internal static partial class Foo : Bar", "{", "", TargetLineType.CLASS)>
    <InlineData("public Foo(int n) : base(n)", "{", "x++;", TargetLineType.METHOD)>
    <InlineData("public int this[int i]", "{", "get { return a[i]; }", TargetLineType.PROPERTY)>
    <InlineData("public int X { get; set; }", "", "", TargetLineType.PROPERTY)>
    <InlineData("private set", "{", "", TargetLineType.PROPERTY_SET)>
    <InlineData("remove", "{", "", TargetLineType.EVENT_REMOVE)>
    <InlineData("if(x == 1)", "{", "", TargetLineType.IF)>
    <InlineData("else if (x)", "{", "", TargetLineType.ELSE)>
    <InlineData("switch(x)", "{", "", TargetLineType.SWITCH)>
    <InlineData("case 1:", "", "", TargetLineType.CASE)>
    <InlineData("default:", "", "", TargetLineType.DEFAULT)>
    <InlineData("try", "{", "", TargetLineType.TRY)>
    <InlineData("catch(Exception ex)", "{", "", TargetLineType.CATCH)>
    <InlineData("finally", "{", "", TargetLineType.FINALLY)>
    <InlineData("while(x);", "", "", TargetLineType.WHILE_END_DO)>
    <InlineData("using(var r = Open())", "{", "", TargetLineType.USING)>
    <InlineData("using System;", "", "", TargetLineType.UNDETERMINED)>
    <InlineData("retry:", "", "", TargetLineType.LABEL)>
    <InlineData("Func<int> f = () =>", "{", "", TargetLineType.UNDETERMINED)>
    Public Sub CSharpLinesClassifyForFormatting(line As String, nextLine As String, nextLine2 As String, expected As TargetLineType)
        ' ClassifyTargetLine returns an Integer, so the expected enum value is converted with CInt
        ' before comparing.
        Assert.Equal(CInt(expected), ModCDll.ClassifyTargetLine(line, nextLine, nextLine2))
    End Sub

End Class
