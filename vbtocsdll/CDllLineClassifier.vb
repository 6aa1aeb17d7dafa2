''' <summary>
''' The line rules behind ModCDll.ClassifyLogicalLine. A logical line's kind is read from the token
''' types recorded while its tokens were classified, with the parent line's kind as context: the first
''' keyword after any attributes and modifiers picks the line, an End, Exit or Option line looks at its
''' second keyword, and a line led by a name is an assignment when an assignment operator stands outside
''' parentheses, otherwise a routine call. The line text is read only where the types cannot tell (a
''' label's colon, the target of On Error GoTo, Option Infer).
''' </summary>
Friend Module CDllLineClassifier

    ''' <summary>
    ''' On from an Enum line until its End Enum or ModCDll.SetInEnumOff. Used when the parent's type is
    ''' not known to the caller (reported as BLANK_LINE, which no parent can be).
    ''' </summary>
    Private m_InEnum As Boolean

    ''' <summary>
    ''' Contextual keywords that TokenClassifier.Classify2 may record and then, when its check fails,
    ''' record again as a name. A pair (keyword, name) therefore stands for one token.
    ''' </summary>
    Private ReadOnly ContextualWords As TokenTypes() = {
        TokenTypes.AGGREGATE, TokenTypes.ANSI, TokenTypes.ASCENDING, TokenTypes.ASSEMBLY, TokenTypes.AUTO,
        TokenTypes.BY, TokenTypes.CUSTOM, TokenTypes.DESCENDING, TokenTypes.DISTINCT, TokenTypes.FROM,
        TokenTypes.FUNC, TokenTypes.GROUP, TokenTypes.INTO, TokenTypes.JOIN, TokenTypes.LET,
        TokenTypes.LINQ_EQUALS, TokenTypes.OFF, TokenTypes.ORDER, TokenTypes.OUT, TokenTypes.REGION,
        TokenTypes.SKIP, TokenTypes.TAKE, TokenTypes.STRICT, TokenTypes.MAYBE_TYPE_NAME_TOKEN,
        TokenTypes.COMPARE, TokenTypes.FINALIZE}

    Private ReadOnly Modifiers As TokenTypes() = {
        TokenTypes.PUBLIC, TokenTypes.PRIVATE, TokenTypes.PROTECTED, TokenTypes.FRIEND, TokenTypes.SHARED,
        TokenTypes.SHADOWS, TokenTypes.OVERLOADS, TokenTypes.OVERRIDES, TokenTypes.OVERRIDABLE,
        TokenTypes.NOTOVERRIDABLE, TokenTypes.MUSTOVERRIDE, TokenTypes.MUSTINHERIT, TokenTypes.NOTINHERITABLE,
        TokenTypes.PARTIAL, TokenTypes.READONLY, TokenTypes.WRITEONLY, TokenTypes.WITHEVENTS, TokenTypes.STATIC,
        TokenTypes.DEFAULT, TokenTypes.WIDENING, TokenTypes.NARROWING}

    Private ReadOnly AssignmentOperators As TokenTypes() = {
        TokenTypes.EQUALS, TokenTypes.ADDITION_EQUALS, TokenTypes.SUBTRACT_EQUALS, TokenTypes.MULTIPLICATION_EQUALS,
        TokenTypes.DIVISION_EQUALS, TokenTypes.CONCATENATION_EQUALS, TokenTypes.EXPONENT_EQUALS,
        TokenTypes.LEFT_SHIFT_EQUALS, TokenTypes.RIGHT_SHIFT_EQUALS}

    Friend Sub LeaveEnumBlock()
        m_InEnum = False
    End Sub

    ''' <summary>
    ''' Returns the LineTypes value of a logical line from the first nbrTokenTypes of its token types,
    ''' its parent's line type and its text.
    ''' </summary>
    Friend Function LineTypeOfTokens(ByVal recordedTypes As TokenTypes(), ByVal parentType As LineTypes,
                                     ByVal nbrTokenTypes As Integer, ByVal lineText As String) As LineTypes
        Dim result As LineTypes = LineTypeOfTokenList(recordedTypes, parentType, nbrTokenTypes, If(lineText, ""))
        If result = LineTypes.ENUM_LINE Then
            m_InEnum = True
        ElseIf result = LineTypes.END_ENUM_LINE Then
            m_InEnum = False
        End If
        Return result
    End Function

    Private Function LineTypeOfTokenList(ByVal recordedTypes As TokenTypes(), ByVal parentType As LineTypes,
                                         ByVal nbrTokenTypes As Integer, ByVal lineText As String) As LineTypes
        Dim hasComment As Boolean = False
        Dim types As List(Of TokenTypes) = SignificantTypes(recordedTypes, nbrTokenTypes, hasComment)

        If types.Count = 0 Then
            If hasComment Then Return LineTypes.COMMENT_LINE
            ' With no types a line with text goes back to LineClassifier.Classify, which reads its words.
            Return LineTypes.BLANK_LINE
        End If
        If types(0) = TokenTypes.[REM] Then Return LineTypes.COMMENT_LINE

        ' Leading attribute blocks: a line of attributes only is an attribute line; otherwise the
        ' attributes belong to the declaration after them.
        If types(0) = TokenTypes.ATTRIBUTE_START_TOKEN Then
            Dim i As Integer = 0
            Do While i < types.Count AndAlso types(i) = TokenTypes.ATTRIBUTE_START_TOKEN
                Dim e As Integer = types.IndexOf(TokenTypes.ATTRIBUTE_END_TOKEN, i)
                If e = -1 Then Return LineTypes.ATTRIBUTE_LINE
                i = e + 1
            Loop
            If i >= types.Count Then Return LineTypes.ATTRIBUTE_LINE
            types.RemoveRange(0, i)
        End If

        Dim first As TokenTypes = types(0)
        Dim second As TokenTypes = If(types.Count > 1, types(1), CType(-1, TokenTypes))

        If first = TokenTypes.XML_TOKEN OrElse first = TokenTypes.XML_LINE_TOKEN Then Return LineTypes.XML_LINE

        Dim inEnum As Boolean = (parentType = LineTypes.ENUM_LINE) OrElse
                                (m_InEnum AndAlso parentType = LineTypes.BLANK_LINE)
        If inEnum AndAlso Not IsDirective(first) Then
            If first = TokenTypes.END AndAlso second = TokenTypes.ENUM Then Return LineTypes.END_ENUM_LINE
            Return LineTypes.ENUM_MEMBER_LINE
        End If

        Dim vs2003 As Boolean = CDllTokenClassifier.UseVS2003Keywords

        Select Case first
            Case TokenTypes.POUND_IF
                Return LineTypes.CONDITIONAL_IF_THEN_LINE
            Case TokenTypes.POUND_ELSEIF
                Return LineTypes.CONDITIONAL_ELSE_IF_LINE
            Case TokenTypes.POUND_ELSE
                Return LineTypes.CONDITIONAL_ELSE_LINE
            Case TokenTypes.POUND_CONST
                Return LineTypes.CONDITIONAL_CONSTANT_LINE
            Case TokenTypes.POUND_REGION
                Return LineTypes.REGION_LINE
            Case TokenTypes.POUND_EXTERNAL_SOURCE
                Return LineTypes.EXTERNAL_SOURCE_LINE
            Case TokenTypes.POUND_EXTERNAL_CHECKSUM
                Return LineTypes.EXTERNAL_CHECKSUM_LINE
            Case TokenTypes.POUND_DISABLE_TOKEN
                Return LineTypes.CONDITIONAL_DISABLE
            Case TokenTypes.POUND_ENABLE_TOKEN
                Return LineTypes.CONDITIONAL_ENABLE
            Case TokenTypes.POUND_END
                Select Case second
                    Case TokenTypes.IF
                        Return LineTypes.CONDITIONAL_END_IF_LINE
                    Case TokenTypes.REGION
                        Return LineTypes.END_REGION_LINE
                    Case TokenTypes.EXTERNALSOURCE
                        Return LineTypes.END_EXTERNAL_SOURCE_LINE
                End Select
                Return LineTypes.UNDEFINED_LINE

            Case TokenTypes.OPTION
                Select Case second
                    Case TokenTypes.STRICT
                        Return LineTypes.OPTION_STRICT_LINE
                    Case TokenTypes.EXPLICIT
                        Return LineTypes.OPTION_EXPLICIT_LINE
                    Case TokenTypes.COMPARE
                        Return LineTypes.OPTION_COMPARE_LINE
                End Select
                ' Infer is no keyword of its own, so the word is read from the text.
                If Word(lineText, 1).ToUpper = "INFER" Then Return LineTypes.OPTION_INFER_LINE
                Return LineTypes.UNDEFINED_LINE

            Case TokenTypes.IMPORTS
                Return LineTypes.IMPORTS_LINE
            Case TokenTypes.INHERITS
                Return LineTypes.INHERITS_LINE
            Case TokenTypes.IMPLEMENTS
                Return LineTypes.IMPLEMENTS_LINE
            Case TokenTypes.NAMESPACE
                Return LineTypes.NAMESPACE_LINE

            Case TokenTypes.IF
                Return LineTypes.IF_THEN_LINE
            Case TokenTypes.ELSEIF
                Return LineTypes.ELSE_IF_LINE
            Case TokenTypes.ELSE
                ' "Else If x Then" is left as ELSE_LINE; LineClassifier.Classify2 builds it as ElseIf.
                Return LineTypes.ELSE_LINE
            Case TokenTypes.SELECT
                Return LineTypes.SELECT_LINE
            Case TokenTypes.CASE
                Return LineTypes.CASE_LINE
            Case TokenTypes.FOR
                If second = TokenTypes.EACH Then Return LineTypes.FOR_EACH_LINE
                Return LineTypes.FOR_LINE
            Case TokenTypes.NEXT
                Return LineTypes.NEXT_LINE
            Case TokenTypes.DO
                ' "Do While x" and "Do Until x" are While lines, as in LineClassifier.Classify.
                If second = TokenTypes.WHILE OrElse second = TokenTypes.UNTIL Then Return LineTypes.WHILE_LINE
                Return LineTypes.DO_LINE
            Case TokenTypes.LOOP
                Return LineTypes.LOOP_LINE
            Case TokenTypes.WHILE
                Return LineTypes.WHILE_LINE
            Case TokenTypes.WITH
                Return LineTypes.WITH_LINE
            Case TokenTypes.SYNCLOCK
                Return LineTypes.SYNCLOCK_LINE
            Case TokenTypes.USING
                If Not vs2003 Then Return LineTypes.USING_LINE
                Return LineTypes.UNDEFINED_LINE
            Case TokenTypes.TRY
                Return LineTypes.TRY_LINE
            Case TokenTypes.CATCH
                Return LineTypes.CATCH_LINE
            Case TokenTypes.FINALLY
                Return LineTypes.FINALLY_LINE
            Case TokenTypes.THROW
                Return LineTypes.THROW_LINE
            Case TokenTypes.RETURN
                Return LineTypes.RETURN_LINE
            Case TokenTypes.STOP
                Return LineTypes.STOP_LINE
            Case TokenTypes.GOTO
                Return LineTypes.GOTO_LINE
            Case TokenTypes.CONTINUE
                If Not vs2003 Then Return LineTypes.CONTINUE_LINE
                Return LineTypes.UNDEFINED_LINE
            Case TokenTypes.ERASE
                Return LineTypes.ERASE_LINE
            Case TokenTypes.REDIM
                Return LineTypes.REDIM_LINE
            Case TokenTypes.RESUME
                Return LineTypes.RESUME_LINE
            Case TokenTypes.CALL
                Return LineTypes.ROUTINECALL_LINE

            Case TokenTypes.ON
                If second <> TokenTypes.ERROR OrElse types.Count < 3 Then Return LineTypes.UNDEFINED_LINE
                If types(2) = TokenTypes.RESUME Then Return LineTypes.ON_ERROR_RESUME_NEXT_LINE
                If types(2) <> TokenTypes.GOTO Then Return LineTypes.UNDEFINED_LINE
                Select Case GotoTarget(lineText)
                    Case "0"
                        Return LineTypes.ON_ERROR_GOTO_ZERO_LINE
                    Case "-1"
                        Return LineTypes.ON_ERROR_GOTO_MINUS_ONE_LINE
                End Select
                ' A label (or line number) target; LineClassifier.Classify2 builds the label form.
                Return LineTypes.ON_ERROR_GOTO_LINE

            Case TokenTypes.ADDHANDLER
                If IsEventAccessor(types, parentType) Then Return LineTypes.CUSTOM_ADD_HANDLER_LINE
                Return LineTypes.ADD_HANDLER_LINE
            Case TokenTypes.REMOVEHANDLER
                If IsEventAccessor(types, parentType) Then Return LineTypes.CUSTOM_REMOVE_HANDLER_LINE
                Return LineTypes.REMOVE_HANDLER_LINE
            Case TokenTypes.RAISEEVENT
                If IsEventAccessor(types, parentType) Then Return LineTypes.CUSTOM_RAISE_EVENT_LINE
                Return LineTypes.RAISE_EVENT_LINE

            Case TokenTypes.END
                If types.Count = 1 Then Return LineTypes.END_LINE
                Return EndLineType(second, vs2003)

            Case TokenTypes.EXIT
                Select Case second
                    Case TokenTypes.DO
                        Return LineTypes.EXIT_DO_LINE
                    Case TokenTypes.FOR
                        Return LineTypes.EXIT_FOR_LINE
                    Case TokenTypes.FUNCTION
                        Return LineTypes.EXIT_FUNCTION_LINE
                    Case TokenTypes.PROPERTY
                        Return LineTypes.EXIT_PROPERTY_LINE
                    Case TokenTypes.SELECT
                        Return LineTypes.EXIT_SELECT_LINE
                    Case TokenTypes.SUB
                        Return LineTypes.EXIT_SUB_LINE
                    Case TokenTypes.TRY
                        Return LineTypes.EXIT_TRY_LINE
                    Case TokenTypes.WHILE
                        Return LineTypes.EXIT_WHILE_LINE
                End Select
                Return LineTypes.UNDEFINED_LINE
        End Select

        Return DeclarationOrStatementType(types, lineText, vs2003)
    End Function

    ''' <summary>
    ''' Lines led by modifiers or by a declaration keyword, and lines led by a name.
    ''' </summary>
    Private Function DeclarationOrStatementType(ByVal types As List(Of TokenTypes), ByVal lineText As String,
                                                ByVal vs2003 As Boolean) As LineTypes
        Dim i As Integer = 0
        Dim hasProtected As Boolean = False
        Dim hasOverrides As Boolean = False
        Do While i < types.Count
            If Array.IndexOf(Modifiers, types(i)) >= 0 Then
                If types(i) = TokenTypes.PROTECTED Then hasProtected = True
                If types(i) = TokenTypes.OVERRIDES Then hasOverrides = True
            ElseIf IsName(types(i)) AndAlso i + 1 < types.Count AndAlso
                   (types(i + 1) = TokenTypes.SUB OrElse types(i + 1) = TokenTypes.FUNCTION OrElse
                    types(i + 1) = TokenTypes.PROPERTY) Then
                ' Iterator and Async are recorded as names; "Public Iterator Function F()" is a Function.
            Else
                Exit Do
            End If
            i += 1
        Loop
        If i >= types.Count Then Return LineTypes.UNDEFINED_LINE

        Dim hasModifier As Boolean = i > 0
        Dim t As TokenTypes = types(i)
        Dim nextType As TokenTypes = If(i + 1 < types.Count, types(i + 1), CType(-1, TokenTypes))

        Select Case t
            Case TokenTypes.CLASS
                Return LineTypes.CLASS_LINE
            Case TokenTypes.MODULE
                Return LineTypes.MODULE_LINE
            Case TokenTypes.STRUCTURE
                Return LineTypes.STRUCTURE_LINE
            Case TokenTypes.INTERFACE
                Return LineTypes.INTERFACE_LINE
            Case TokenTypes.ENUM
                Return LineTypes.ENUM_LINE
            Case TokenTypes.DELEGATE
                Return LineTypes.DELEGATE_LINE
            Case TokenTypes.DECLARE
                For j As Integer = i + 1 To types.Count - 1
                    If types(j) = TokenTypes.SUB Then Return LineTypes.EXTERNAL_SUB_LINE
                    If types(j) = TokenTypes.FUNCTION Then Return LineTypes.EXTERNAL_FUNCTION_LINE
                Next
                Return LineTypes.UNDEFINED_LINE
            Case TokenTypes.SUB
                If nextType = TokenTypes.NEW Then Return LineTypes.CONSTRUCTOR_LINE
                If nextType = TokenTypes.FINALIZE AndAlso hasProtected AndAlso hasOverrides Then Return LineTypes.DESTRUCTOR_LINE
                Return LineTypes.SUB_LINE
            Case TokenTypes.FUNCTION
                Return LineTypes.FUNCTION_LINE
            Case TokenTypes.PROPERTY
                Return LineTypes.PROPERTY_LINE
            Case TokenTypes.OPERATOR
                If Not vs2003 Then Return LineTypes.OPERATOR_LINE
                Return LineTypes.VARIABLE_DECLARATION_LINE
            Case TokenTypes.EVENT
                Return LineTypes.EVENT_LINE
            Case TokenTypes.CUSTOM
                If nextType = TokenTypes.EVENT Then Return LineTypes.CUSTOMEVENT_LINE
            Case TokenTypes.GET
                Return LineTypes.PROPERTY_GET_LINE
            Case TokenTypes.SET
                Return LineTypes.PROPERTY_SET_LINE
            Case TokenTypes.CONST
                Return LineTypes.CONSTANT_DECLARATION_LINE
            Case TokenTypes.DIM
                If types.Contains(TokenTypes.CONST) Then Return LineTypes.CONSTANT_DECLARATION_LINE
                Return LineTypes.VARIABLE_DECLARATION_LINE
        End Select

        If Not IsName(t) AndAlso t <> TokenTypes.ME AndAlso t <> TokenTypes.MYBASE AndAlso t <> TokenTypes.MYCLASS Then
            Return LineTypes.UNDEFINED_LINE
        End If

        If hasModifier Then
            ' "Public x As Integer", "Private WithEvents b As Button", "Static n As Integer"
            If types.Contains(TokenTypes.CONST) Then Return LineTypes.CONSTANT_DECLARATION_LINE
            Return LineTypes.VARIABLE_DECLARATION_LINE
        End If

        ' A lone word ending in a colon is a label ("Retry:", "100:").
        If types.Count = 1 AndAlso Word(lineText, 0).EndsWith(":") Then Return LineTypes.LABEL_LINE

        ' An assignment operator outside parentheses makes an assignment: "a(i) = f(x = 1)".
        Dim depth As Integer = 0
        For j As Integer = 1 To types.Count - 1
            Select Case types(j)
                Case TokenTypes.LEFT_PAREN, TokenTypes.ARRAY_START
                    depth += 1
                Case TokenTypes.RIGHT_PAREN, TokenTypes.ARRAY_END
                    depth -= 1
                Case Else
                    If depth = 0 AndAlso Array.IndexOf(AssignmentOperators, types(j)) >= 0 Then
                        Return LineTypes.ASSIGNMENT_LINE
                    End If
            End Select
        Next
        Return LineTypes.ROUTINECALL_LINE
    End Function

    Private Function EndLineType(ByVal second As TokenTypes, ByVal vs2003 As Boolean) As LineTypes
        Select Case second
            Case TokenTypes.ADDHANDLER
                Return LineTypes.END_ADD_HANDLER_LINE
            Case TokenTypes.CLASS
                Return LineTypes.END_CLASS_LINE
            Case TokenTypes.ENUM
                Return LineTypes.END_ENUM_LINE
            Case TokenTypes.EVENT
                Return LineTypes.END_EVENT_LINE
            Case TokenTypes.FUNCTION
                Return LineTypes.END_FUNCTION_LINE
            Case TokenTypes.GET
                Return LineTypes.END_GET_LINE
            Case TokenTypes.IF
                Return LineTypes.END_IF_LINE
            Case TokenTypes.INTERFACE
                Return LineTypes.END_INTERFACE_LINE
            Case TokenTypes.MODULE
                Return LineTypes.END_MODULE_LINE
            Case TokenTypes.NAMESPACE
                Return LineTypes.END_NAMESPACE_LINE
            Case TokenTypes.OPERATOR
                If Not vs2003 Then Return LineTypes.END_OPERATOR_LINE
            Case TokenTypes.PROPERTY
                Return LineTypes.END_PROPERTY_LINE
            Case TokenTypes.RAISEEVENT
                Return LineTypes.END_RAISE_EVENT_LINE
            Case TokenTypes.REMOVEHANDLER
                Return LineTypes.END_REMOVE_HANDLER_LINE
            Case TokenTypes.SELECT
                Return LineTypes.END_SELECT_LINE
            Case TokenTypes.SET
                Return LineTypes.END_SET_LINE
            Case TokenTypes.STRUCTURE
                Return LineTypes.END_STRUCTURE_LINE
            Case TokenTypes.SUB
                Return LineTypes.END_SUB_LINE
            Case TokenTypes.SYNCLOCK
                Return LineTypes.END_SYNCLOCK_LINE
            Case TokenTypes.TRY
                Return LineTypes.END_TRY_LINE
            Case TokenTypes.USING
                If Not vs2003 Then Return LineTypes.END_USING_LINE
            Case TokenTypes.WHILE
                Return LineTypes.END_WHILE_LINE
            Case TokenTypes.WITH
                Return LineTypes.END_WITH_LINE
        End Select
        Return LineTypes.UNDEFINED_LINE
    End Function

    ''' <summary>
    ''' AddHandler, RemoveHandler and RaiseEvent open an accessor of a Custom Event when the line is
    ''' inside one, or when the keyword is followed by a parameter list rather than an event:
    ''' "AddHandler(ByVal value As EventHandler)" against "AddHandler b.Click, AddressOf OnClick".
    ''' </summary>
    Private Function IsEventAccessor(ByVal types As List(Of TokenTypes), ByVal parentType As LineTypes) As Boolean
        If parentType = LineTypes.CUSTOMEVENT_LINE Then Return True
        If types.Count < 2 OrElse types(1) <> TokenTypes.LEFT_PAREN Then Return False
        If types.Contains(TokenTypes.ADDRESSOF) Then Return False
        Dim depth As Integer = 0
        For Each t As TokenTypes In types
            If t = TokenTypes.LEFT_PAREN Then depth += 1
            If t = TokenTypes.RIGHT_PAREN Then depth -= 1
            If t = TokenTypes.COMMA AndAlso depth = 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The first count entries without comments, blanks and continuations, with each (contextual
    ''' keyword, name) pair that stands for one token joined into one entry: a name, or the keyword for
    ''' Compare and Finalize, which Classify2 always records both ways.
    ''' </summary>
    Private Function SignificantTypes(ByVal recordedTypes As TokenTypes(), ByVal count As Integer,
                                      ByRef hasComment As Boolean) As List(Of TokenTypes)
        Dim types As New List(Of TokenTypes)
        If recordedTypes Is Nothing Then Return types
        count = Math.Min(count, recordedTypes.Length)
        For i As Integer = 0 To count - 1
            Dim t As TokenTypes = recordedTypes(i)
            Select Case t
                Case TokenTypes.COMMENT_TOKEN
                    hasComment = True
                Case TokenTypes.BLANK_TOKEN, TokenTypes.LINE_CONTINUATION, TokenTypes.LINE_SPLIT_TOKEN
                    ' not significant
                Case Else
                    If types.Count > 0 AndAlso IsNameEntry(t) AndAlso Array.IndexOf(ContextualWords, types(types.Count - 1)) >= 0 Then
                        Dim k As TokenTypes = types(types.Count - 1)
                        If k <> TokenTypes.COMPARE AndAlso k <> TokenTypes.FINALIZE Then types(types.Count - 1) = t
                    Else
                        types.Add(t)
                    End If
            End Select
        Next
        Return types
    End Function

    Private Function IsNameEntry(ByVal t As TokenTypes) As Boolean
        Return t = TokenTypes.IDENTIFIER_REFERENCE_TOKEN OrElse t = TokenTypes.TYPE_NAME_TOKEN
    End Function

    ''' <summary>
    ''' True for a name, or a contextual keyword standing where a name stands ("order = 1").
    ''' </summary>
    Private Function IsName(ByVal t As TokenTypes) As Boolean
        Return IsNameEntry(t) OrElse Array.IndexOf(ContextualWords, t) >= 0 OrElse
               t = TokenTypes.MULTI_LINE_LAMBDA_TOKEN
    End Function

    Private Function IsDirective(ByVal t As TokenTypes) As Boolean
        Select Case t
            Case TokenTypes.POUND_CONST, TokenTypes.POUND_ELSEIF, TokenTypes.POUND_ELSE, TokenTypes.POUND_END,
                 TokenTypes.POUND_EXTERNAL_SOURCE, TokenTypes.POUND_EXTERNAL_CHECKSUM, TokenTypes.POUND_IF,
                 TokenTypes.POUND_REGION, TokenTypes.POUND_DISABLE_TOKEN, TokenTypes.POUND_ENABLE_TOKEN
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The index-th whitespace-separated word of the text, or "".
    ''' </summary>
    Private Function Word(ByVal text As String, ByVal index As Integer) As String
        Dim words As String() = text.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If index < words.Length Then Return words(index)
        Return ""
    End Function

    ''' <summary>
    ''' What follows GoTo in an On Error line, without spaces or a trailing comment: "0", "-1", a label.
    ''' </summary>
    Private Function GotoTarget(ByVal text As String) As String
        Dim p As Integer = text.ToUpper.IndexOf("GOTO")
        If p = -1 Then Return ""
        Dim target As String = text.Substring(p + 4)
        Dim c As Integer = target.IndexOf("'"c)
        If c >= 0 Then target = target.Substring(0, c)
        Return target.Replace(" ", "").Replace(vbTab, "")
    End Function

End Module
