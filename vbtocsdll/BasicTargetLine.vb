' Holds one line of generated C#-style text as a node in a doubly linked list and answers
' questions about that line's structure and formatting. Classify sets LineClassification from the
' line's own keywords, the next two significant lines, and finally ModCDll.ClassifyTargetLine.
' Almost every predicate reads that stored classification rather than the text, so lines must be
' classified before the predicates are trusted. The walkers (Find*, Containing*, the Next/Previous
' significant-line helpers) move along the NextTargetLine and PreviousTargetLine links. Block
' links such as EndingLine and ClosesLine are set outside this class, and the formatting
' predicates combine them with ApplicationSettings options.
Option Explicit On

Imports vbtocs.ApplicationSettings.ConversionOutputSettings
Imports Microsoft.VisualBasic.Constants

''' <summary>
''' One node of the line list; an empty Text makes Classify report BLANK, and most members assume
''' the neighbouring nodes were classified too.
''' </summary>
Public Class BasicTargetLine
    Public Text As String

    ''' <summary>
    ''' NextTargetLine and PreviousTargetLine form the list; Nothing marks the last or first line,
    ''' and every walker stops there.
    ''' </summary>
    Public Property NextTargetLine As BasicTargetLine
    Public Property PreviousTargetLine As BasicTargetLine
    Public LineNumber As Integer

    ''' <summary>
    ''' Set True by each successful Classify path and False only when the external classifier
    ''' throws, so it tells whether LineClassification was refreshed by the last Classify call.
    ''' </summary>
    Protected LineClassified As Boolean
    ''' <summary>
    ''' Read by nearly every Is* predicate; it keeps its old value when Classify fails, so a caller
    ''' must check LineClassified or the UNDETERMINED return value.
    ''' </summary>
    Public LineClassification As TargetLineType
    Public IsStub As Boolean

    ''' <summary>
    ''' Backing fields for UsedLines and AvailableLines, created on first read by those properties.
    ''' </summary>
    Protected m_UsedLines As Collections.Hashtable
    Protected m_AvailableLines As Collections.Hashtable

    Public ClosesLine As BasicTargetLine              '  Link to line that started this block.
    Public EndingLine As BasicTargetLine              '  If this is an If then what is its corresponding EndIf?
    Public ParentLine As BasicTargetLine

    Public LineNumbersBeforeReformat As ArrayList '  Used for reformatting.

    Public Sub New()
        MyBase.New()
        '  Do nothing
    End Sub

    Public Sub New(ByVal text As String)
        Me.New()
        Me.Text = text
    End Sub

    ''' <summary>
    ''' Base lines never report a VB line continuation; subclasses that keep source information
    ''' override this.
    ''' </summary>
    Public Overridable Function VbHasLineContinuation() As Boolean
        '  Descendants will override this
        Return False
    End Function

    ''' <summary>
    ''' Base lines are never dead; overriding subclasses decide when a line can be dropped.
    ''' </summary>
    Public Overridable Function IsDead() As Boolean
        '  Descendants will override this
        Return False
    End Function

    ''' <summary>
    ''' Tracks only verbatim @"..." strings: scanning starts at the first @" and ordinary quotes met
    ''' outside a verbatim string are ignored. Example: for x = @"a""b the @" opens the string, the
    ''' doubled quote is skipped as an escape, and the scan ends still inside the string, so the
    ''' result is True.
    ''' </summary>
    Public Function IsStartOfMultiLineString() As Boolean
        Dim k1 As Integer, k2 As Integer
        Dim InString As Boolean
        Dim j As Integer
        Dim ch As Char, NextCh As Char

        ' InStr is 1-based and returns 0 when there is no @", so such a line cannot start a
        ' verbatim string.
        j = InStr(Text, "@""")
        If j = 0 Then
            Return False
        End If

        k2 = Len(Text)
        InString = False
        ' k1 is a 1-based position, so Chars(k1 - 1) is the current character and Chars(k1) the
        ' one after it; at the last character NextCh is a space so no pair can match.
        For k1 = j To k2
            ch = Text.Chars(k1 - 1)
            NextCh = " "c
            If k1 < k2 Then
                NextCh = Text.Chars(k1)
            End If

            If ch = "@"c AndAlso NextCh = """"c Then
                InString = True
                ' Skipping the quote after @ keeps it from being read as the closing quote; Next
                ' then moves one more step.
                k1 += 1
            ElseIf InString AndAlso ch = """"c Then
                If NextCh = """"c Then
                    '  Some kind of double-quote escape sequence
                    k1 += 1
                Else
                    InString = False
                End If
            End If
        Next

        If InString Then
            '  Starting a multiline string
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Assumes the line begins inside a verbatim string carried over from an earlier line, so the
    ''' first lone quote closes it. Example: abc"" def"; has an escaped pair, then a lone quote that
    ''' ends the string, so the result is True. A later @" reopens the string and makes the result
    ''' False unless it is closed again.
    ''' </summary>
    Public Function IsEndOfMultiLineString() As Boolean
        Dim j As Integer
        Dim InString As Boolean

        Dim ch As Char, NextCh As Char
        Dim k1 As Integer, k2 As Integer
        '  First find a quote.

        j = InStr(Text, """")
        ' A line with no quote cannot close the string, so the multiline string goes on past this
        ' line.
        If j = 0 Then Return False

        k2 = Len(Text)
        ' Starting inside the string is what lets the first unpaired quote end it.
        InString = True
        For k1 = j To k2
            ch = Text.Chars(k1 - 1)
            NextCh = " "c
            If k1 < k2 Then
                NextCh = Text.Chars(k1)
            End If

            If Not InString AndAlso ch = "@"c AndAlso NextCh = """"c Then
                InString = True
                k1 += 1
            ElseIf InString AndAlso ch = """"c Then
                If NextCh = """"c Then
                    '  Some kind of double-quote escape sequence
                    k1 += 1
                Else
                    InString = False
                End If
            End If
        Next

        If InString Then
            '  Not ending a multiline string
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Lists the classifications that open a braced block; NextStatement uses this to jump over the
    ''' whole block through EndingLine.
    ''' </summary>
    Public Function IsStartingBlock() As Boolean
        Select Case Me.LineClassification
            Case TargetLineType.CATCH, TargetLineType.ELSE, TargetLineType.FOREACH,
                  TargetLineType.IF, TargetLineType.SWITCH, TargetLineType.USING, TargetLineType.NAMESPACE,
                  TargetLineType.CLASS, TargetLineType.DO, TargetLineType.ENUM, TargetLineType.FINALLY,
                  TargetLineType.FOR, TargetLineType.INTERFACE, TargetLineType.LOCK, TargetLineType.METHOD,
                  TargetLineType.PROPERTY, TargetLineType.PROPERTY_GET, TargetLineType.PROPERTY_SET,
                  TargetLineType.STRUCT, TargetLineType.TRY, TargetLineType.WHILE,
                  TargetLineType.EVENT_ADD, TargetLineType.EVENT_REMOVE

                Return True
            ' An event declaration counts as a block only when the next significant line is
            ' classified as an opening brace, so that line must already be classified.
            Case TargetLineType.EVENT
                If Me.NextSignificantTargetLine() IsNot Nothing AndAlso Me.NextSignificantTargetLine.IsStartingBracket Then
                    '  Except for extended events, events declarations alone are not starting blocks.
                    Return True
                Else
                    Return False
                End If
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Tests run from cheapest to most costly: blank, comment or directive prefix, whole-line brace
    ''' or else, first keyword, lookahead into the next two significant lines, then the external
    ''' classifier. The first match stores the type, sets LineClassified and returns.
    ''' </summary>
    Public Function Classify() As TargetLineType
        Dim s As String
        Dim w As String, s2 As String, s3 As String
        Dim TargetLine As BasicTargetLine

        s = Trim(Me.Text)
        If s = "" Then
            Me.LineClassification = TargetLineType.BLANK
            LineClassified = True
            Return LineClassification
        End If

        ' The // and # prefix tests run only when the trimmed text has at least two characters,
        ' because Substring(0, 2) needs them.
        If s.Length > 1 Then
            If s.Substring(0, 2) = "//" Then
                Me.LineClassification = TargetLineType.COMMENT
                LineClassified = True
                Return LineClassification
            End If
            If s.Substring(0, 1) = "#" Then
                Me.LineClassification = TargetLineType.CONDITIONAL_COMPILATION
                LineClassified = True
                Return LineClassification
            End If
        End If

        ' Whole-line tokens: a lone brace or a bare else with nothing after it, which the keyword
        ' test below would miss because it needs a space.
        Select Case s
            Case "{"
                Me.LineClassification = TargetLineType.STARTING_BRACKET
                LineClassified = True
                Return LineClassification

            Case "}"
                Me.LineClassification = TargetLineType.ENDING_BRACKET
                LineClassified = True
                Return LineClassification

            Case "else"
                Me.LineClassification = TargetLineType.ELSE
                LineClassified = True
                Return LineClassification
        End Select

        ' The first word is only taken when a space follows it, so single-word lines such as try
        ' or finally with nothing else on the line go on to the lookahead and external tests.
        Dim i As Integer = InStr(s, " ")
        w = ""
        If i > 1 Then
            w = Left(s, i - 1)
            Select Case w
                Case "if"
                    Me.LineClassification = TargetLineType.IF
                    LineClassified = True
                    Return LineClassification
                Case "using"
                    Me.LineClassification = TargetLineType.USING
                    LineClassified = True
                    Return LineClassification
                Case "foreach"
                    Me.LineClassification = TargetLineType.FOREACH
                    LineClassified = True
                    Return LineClassification
                Case "return"
                    Me.LineClassification = TargetLineType.RETURN
                    LineClassified = True
                    Return LineClassification
                Case "switch"
                    Me.LineClassification = TargetLineType.SWITCH
                    LineClassified = True
                    Return LineClassification
                Case "namespace"
                    Me.LineClassification = TargetLineType.NAMESPACE
                    LineClassified = True
                    Return LineClassification
                Case "get"
                    Me.LineClassification = TargetLineType.PROPERTY_GET
                    LineClassified = True
                    Return LineClassification
                Case "set"
                    Me.LineClassification = TargetLineType.PROPERTY_SET
                    LineClassified = True
                    Return LineClassification
                Case "class"
                    Me.LineClassification = TargetLineType.CLASS
                    LineClassified = True
                    Return LineClassification
                Case "case"
                    Me.LineClassification = TargetLineType.CASE
                    LineClassified = True
                    Return LineClassification
                Case "catch"
                    Me.LineClassification = TargetLineType.CATCH
                    LineClassified = True
                    Return LineClassification
                Case "default:"
                    Me.LineClassification = TargetLineType.DEFAULT
                    LineClassified = True
                    Return LineClassification
                Case "event"
                    Me.LineClassification = TargetLineType.EVENT
                    LineClassified = True
                    Return LineClassification
                Case "else"
                    Me.LineClassification = TargetLineType.ELSE
                    LineClassified = True
                    Return LineClassification
                Case "do"
                    Me.LineClassification = TargetLineType.DO
                    LineClassified = True
                    Return LineClassification
                Case "enum"
                    Me.LineClassification = TargetLineType.ENUM
                    LineClassified = True
                    Return LineClassification
                Case "finally"
                    Me.LineClassification = TargetLineType.FINALLY
                    LineClassified = True
                    Return LineClassification
                Case "for"
                    Me.LineClassification = TargetLineType.FOR
                    LineClassified = True
                    Return LineClassification
                Case "interface"
                    Me.LineClassification = TargetLineType.INTERFACE
                    LineClassified = True
                    Return LineClassification
                Case "lock"
                    Me.LineClassification = TargetLineType.LOCK
                    LineClassified = True
                    Return LineClassification
                Case "struct"
                    Me.LineClassification = TargetLineType.STRUCT
                    LineClassified = True
                    Return LineClassification
                Case "try"
                    Me.LineClassification = TargetLineType.TRY
                    LineClassified = True
                    Return LineClassification
                Case "break"
                    Me.LineClassification = TargetLineType.BREAK
                    LineClassified = True
                    Return LineClassification
                ' A while ending in ; is taken as the tail of a do-while, for example while (x <
                ' 10); gives WHILE_END_DO, while while (x < 10) gives WHILE.
                Case "while"
                    If s.Substring((s.Length - 1), 1) = ";" Then
                        Me.LineClassification = TargetLineType.WHILE_END_DO
                        LineClassified = True
                        Return LineClassification
                    Else
                        Me.LineClassification = TargetLineType.WHILE
                        LineClassified = True
                        Return LineClassification
                    End If
            End Select

            ' A first word ending in a colon is a label unless it is default: or holds a
            ' parenthesis, for example retry: x = 1; becomes LABEL.
            If w.Substring((w.Length - 1), 1) = ":" Then
                If w <> "default:" AndAlso InStr(w, "(") = 0 Then
                    Me.LineClassification = TargetLineType.LABEL
                    LineClassified = True
                    Return LineClassification
                End If
            End If
        End If

        ' s2 and s3 are the trimmed texts of the next two significant lines, or empty when the
        ' list ends first.
        s2 = ""
        s3 = ""
        TargetLine = Me.NextSignificantTargetLine()
        If TargetLine IsNot Nothing Then
            s2 = Trim(TargetLine.Text)
            TargetLine = TargetLine.NextSignificantTargetLine
            If TargetLine IsNot Nothing Then
                s3 = Trim(TargetLine.Text)
            End If
        End If

        ' A header followed by { and then a line starting with get or set is a property; splitting
        ' on space and brace also matches get{ and get { return x; }.
        If s2 = "{" Then
            If s3 = "get" OrElse s3 = "set" Then
                Me.LineClassification = TargetLineType.PROPERTY
                LineClassified = True
                Return LineClassification
            Else
                Dim fields As String() = s3.Split(New Char() {" "c, "{"c})
                If fields.Length > 0 Then
                    If fields(0) = "get" OrElse fields(0) = "set" Then
                        '  Test for:
                        '  <anything>
                        '  {
                        '  get {...}
                        '  set {...}
                        '  }
                        Me.LineClassification = TargetLineType.PROPERTY
                        LineClassified = True
                        Return LineClassification
                    End If
                End If
            End If
        End If

        ' A line ending in ) followed by { is treated as a method header, for example void Run()
        ' on one line and { on the next.
        If s.Substring((s.Length - 1), 1) = ")" AndAlso s2 = "{" Then
            Me.LineClassification = TargetLineType.METHOD
            LineClassified = True
            Return LineClassification
        End If

        '  Everything else is left to the external classifier.
        Try
            ' Passes the trimmed line and both lookahead texts to the external classifier and
            ' casts its result to TargetLineType.
            Me.LineClassification = CType(ModCDll.ClassifyTargetLine(s, s2, s3), TargetLineType)
            LineClassified = True
            Return LineClassification

        Catch ex As Exception
            '  The classifier DLL probably not loaded.
            Me.LineClassified = False
            ' LineClassification is left as it was; only the return value shows that
            ' classification failed.
            Return TargetLineType.UNDETERMINED
        End Try
    End Function

    ''' <summary>
    ''' Lazily creates the table on first read; setting Nothing makes the next read create a fresh
    ''' empty table.
    ''' </summary>
    Public Property UsedLines() As Collections.Hashtable
        Get
            If m_UsedLines Is Nothing Then
                m_UsedLines = New Collections.Hashtable
            End If
            Return m_UsedLines
        End Get
        Set(ByVal Value As Collections.Hashtable)
            m_UsedLines = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy creation as UsedLines, kept in a separate table.
    ''' </summary>
    Public Property AvailableLines() As Collections.Hashtable
        Get
            If m_AvailableLines Is Nothing Then
                m_AvailableLines = New Collections.Hashtable
            End If
            Return m_AvailableLines
        End Get
        Set(ByVal Value As Collections.Hashtable)
            m_AvailableLines = Value
        End Set
    End Property

    ''' <summary>
    ''' Skips preprocessor lines by testing the first character of the untrimmed text, so only
    ''' directives written from column one are skipped.
    ''' </summary>
    Public Function PreviousSignificantTargetLineNoCompilerDirectives() As BasicTargetLine
        Dim Line1 As BasicTargetLine

        Line1 = PreviousSignificantTargetLine()
        Do While Not Line1 Is Nothing AndAlso Line1.Text.Length > 0 AndAlso Microsoft.VisualBasic.Left(Line1.Text, 1) = "#"
            Line1 = Line1.PreviousSignificantTargetLine
        Loop

        Return Line1
    End Function

    ''' <summary>
    ''' Skips lines that are blank or classified as COMMENT, so earlier lines need to be classified
    ''' for comments to be passed over.
    ''' </summary>
    Public Function PreviousSignificantTargetLine() As BasicTargetLine
        '  Returns nothing if there is no significant line before this one.
        Dim Line As BasicTargetLine

        Try
            Line = Me.PreviousTargetLine
            While Not (Line Is Nothing)
                If Line.Text.Trim() <> "" And Not Line.IsCommentStatement Then
                    Return Line
                End If
                Line = Line.PreviousTargetLine
            End While

            ' Reached only when the start of the list is hit, so Line is Nothing here.
            Return Line
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Skips comments by their // text, not by classification, which lets Classify call this on
    ''' lines that have not been classified yet.
    ''' </summary>
    Public Function NextSignificantTargetLine() As BasicTargetLine
        '  Should return nothing if no line was read after this line.
        Dim Line As BasicTargetLine

        Dim s As String
        Try
            Line = Me.NextTargetLine
            While Not (Line Is Nothing)
                s = Line.Text.Trim()
                If s <> "" Then
                    ' A one-character line such as { or } is always significant; longer lines are
                    ' skipped only when they begin with //.
                    If s.Length <= 1 OrElse Microsoft.VisualBasic.Left(s, 2) <> "//" Then
                        Return Line
                    End If
                End If
                Line = Line.NextTargetLine
            End While

            Return Line
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Goes through the block when EndingLine is known, so a statement with a nested block counts
    ''' as one step; this is how ShouldRemoveBrackets counts statements.
    ''' </summary>
    Public Function NextStatement() As BasicTargetLine
        '  Should be
        '    1.   line after the ending line for a block beginning line
        '    2.   otherwise the next significant line
        If IsStartingBlock() Then
            ' Falls back to the next significant line when the block end is not known or nothing
            ' follows it.
            If Not Me.EndingLine Is Nothing AndAlso Not Me.EndingLine.NextSignificantTargetLine Is Nothing Then
                Return EndingLine.NextSignificantTargetLine
            Else
                Return Me.NextSignificantTargetLine
            End If
        Else
            Return Me.NextSignificantTargetLine
        End If
    End Function

    ''' <summary>
    ''' Tabs and CRLF become spaces before splitting on single spaces, so doubled spaces give empty
    ''' items: int  x splits into int, an empty item and x, and the result is empty.
    ''' </summary>
    Public Function SecondWord() As String
        Dim s As String
        Dim sA() As String

        Try
            s = Me.Text
            s = Replace(s, vbTab, " ")
            s = Replace(s, vbCrLf, " ")
            If IsNothing(s) Then
                Return ""
            End If
            s = Trim(s)
            sA = Split(s, " ")
            ' UBound is 0 for a one-word line, so a line with no second word returns an empty
            ' string.
            If UBound(sA) >= 1 Then
                Return Trim(sA(1))
            Else
                Return ""
            End If
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    Public Function IsCaseStatement() As Boolean
        Dim s As String

        Try
            Return Me.LineClassification = TargetLineType.CASE
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the last character of the trimmed text is tested, so a trailing comment after the brace
    ''' makes this False.
    ''' </summary>
    Public Function EndsWithStartingBracket() As Boolean
        Dim s As String

        s = Trim(Me.Text)
        If s.Length = 0 Then
            Return False
        End If
        If Microsoft.VisualBasic.Right(s, 1) = "{" Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function IsLabelStatement() As Boolean
        Return Me.LineClassification = TargetLineType.LABEL
    End Function

    Public Function IsCommentStatement() As Boolean
        Return Me.LineClassification = TargetLineType.COMMENT
    End Function

    Public Function IsCatchStatement() As Boolean
        Return Me.LineClassification = TargetLineType.CATCH
    End Function

    Public Function IsSwitchStatement() As Boolean
        Return Me.LineClassification = TargetLineType.SWITCH
    End Function

    Public Function IsReturnStatement() As Boolean
        Return Me.LineClassification = TargetLineType.RETURN
    End Function

    Public Function IsDefaultStatement() As Boolean
        Return Me.LineClassification = TargetLineType.DEFAULT
    End Function

    Public Function IsUsingStatement() As Boolean
        Return Me.LineClassification = TargetLineType.USING
    End Function

    Public Function IsIfStatement() As Boolean
        Return Me.LineClassification = TargetLineType.IF
    End Function

    Public Function IsElseStatement() As Boolean
        Return Me.LineClassification = TargetLineType.ELSE
    End Function

    Public Function IsForEachStatement() As Boolean
        Return LineClassification = TargetLineType.FOREACH
    End Function

    Public Function IsStartingBracket() As Boolean
        Return Me.LineClassification = TargetLineType.STARTING_BRACKET
    End Function

    ''' <summary>
    ''' A plain closing brace and every END_ classification count as closing, so the depth counters
    ''' in the walkers below treat them alike.
    ''' </summary>
    Public Function IsEndingBracket() As Boolean
        Select Case Me.LineClassification
            Case TargetLineType.ENDING_BRACKET, TargetLineType.END_CATCH, TargetLineType.END_CLASS,
                TargetLineType.END_DO, TargetLineType.END_ELSE, TargetLineType.END_ENUM,
                TargetLineType.END_FINALLY, TargetLineType.END_FOR, TargetLineType.END_FOREACH,
                TargetLineType.END_IF, TargetLineType.END_INTERFACE, TargetLineType.END_LOCK,
                TargetLineType.END_METHOD, TargetLineType.END_NAMESPACE, TargetLineType.END_PROPERTY,
                TargetLineType.END_PROPERTY_GET, TargetLineType.END_PROPERTY_SET, TargetLineType.END_SWITCH,
                TargetLineType.END_TRY, TargetLineType.END_USING, TargetLineType.END_WHILE,
                TargetLineType.END_EVENT, TargetLineType.END_EVENT_ADD, TargetLineType.END_EVENT_REMOVE

                Return True
        End Select
        Return False
    End Function

    Public Function IsNamespaceStatement() As Boolean
        Return Me.LineClassification = TargetLineType.NAMESPACE
    End Function

    Public Function IsConditionalCompilationStatement() As Boolean
        Return Me.LineClassification = TargetLineType.CONDITIONAL_COMPILATION
    End Function

    Public Function IsEndSelectStatement() As Boolean
        Return Me.LineClassification = TargetLineType.END_SWITCH
    End Function


    ''' <summary>
    ''' lineType lets a caller test a classification it is about to give this line; UNDETERMINED
    ''' means use the stored one.
    ''' </summary>
    Public Function IsCaseEndingStatement(Optional ByVal lineType As TargetLineType = TargetLineType.UNDETERMINED) As Boolean
        '  A case block ends when the next line is another case or default label.
        Dim Line As BasicTargetLine

        Dim t As TargetLineType
        If lineType = TargetLineType.UNDETERMINED Then
            t = LineClassification
        Else
            t = lineType
        End If

        ' An opening brace cannot end a case section, so it never needs a break added.
        If t = TargetLineType.STARTING_BRACKET Then
            '   If this case label is only one line away, then brackets will have been
            '   added and an error will not occur.
            Return False
        End If

        ' A blank line straight after a switch header is not the end of any case section.
        If LineClassification = TargetLineType.BLANK AndAlso
             PreviousSignificantTargetLine() IsNot Nothing AndAlso
             PreviousSignificantTargetLine.IsSwitchStatement Then
            '  This line was originally blank.
            Return False
        End If

        ' Uses the raw next line, so a blank or comment line between this line and the next case
        ' label makes the answer False; the last line of the list is always an ending.
        Line = Me.NextTargetLine
        If Line Is Nothing Then
            Return True
        End If

        Select Case Line.LineClassification
            Case TargetLineType.CASE, TargetLineType.DEFAULT
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns the text between case and the first colon. Example: case 5: gives i = 1 and j = 7,
    ''' so Mid takes 2 characters from position 5 and the trimmed result is 5. Without a colon the
    ''' length goes negative, Mid throws, and the handler returns an empty string.
    ''' </summary>
    Private Function CaseExpression() As String
        Dim i As Integer, j As Integer

        Try
            i = InStr(Text, "case")
            j = InStr(Text, ":")
            Return Trim(Mid(Text, i + 4, j - i - 4))
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Comments out a catch header and every following line up to and including the brace that
    ''' brings the depth back to zero. Depth is counted from the stored classification, so it still
    ''' works after the text gains //. The loop reads the next line before testing it, so a
    ''' following line must exist.
    ''' </summary>
    Public Function CommentOutCatchBlock() As Boolean
        Dim Line As BasicTargetLine, Depth As Integer

        If Not Me.IsCatchStatement Then
            Return False
        End If
        Depth = 0

        CommentOutLine()
        Line = Me.NextTargetLine
        Do
            If Line.IsStartingBracket Then
                Depth += 1
            End If
            If Line.IsEndingBracket Then
                Depth -= 1
                If Depth = 0 Then
                    Line.CommentOutLine()
                    Return True
                End If
            End If

            Line.CommentOutLine()
            Line = Line.NextTargetLine
        Loop While Not Line Is Nothing

        ' The list ended before the block closed; the lines already passed stay commented out.
        Return False
    End Function

    ''' <summary>
    ''' Walks back over raw lines to the nearest SWITCH without regard to nesting, and returns
    ''' Nothing when no switch comes before this line.
    ''' </summary>
    Private Function FindPrevSwitchStatement() As BasicTargetLine
        Dim Line As BasicTargetLine

        Try
            Line = Me.PreviousTargetLine
            Do While Not Line.IsSwitchStatement
                Line = Line.PreviousTargetLine
                If IsNothing(Line) Then
                    Return Nothing
                End If
            Loop
            Return Line
        Catch ex As Exception
            HandleException(ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Called on a case label; collects the raw lines after it, blanks and comments included, until
    ''' a case or default label at the same depth or the brace that closes the switch (depth -1).
    ''' Example: {, x();, }, case 2: gives depth 1, 1, 0, then stops at the label with three lines
    ''' collected.
    ''' </summary>
    Public Function FindCaseBlock() As Collections.ArrayList
        Dim line As BasicTargetLine, depth As Integer

        Dim A As New Collections.ArrayList
        Try

            '  This line is the first line after the case statement.
            '
            line = Me.NextTargetLine
            depth = 0
            While Not IsNothing(line)
                If line.IsStartingBracket Then
                    depth += 1
                End If
                If line.IsEndingBracket Then
                    depth -= 1
                    If depth = -1 Then
                        Exit While
                    End If
                End If
                If (line.IsCaseStatement AndAlso depth = 0) OrElse (line.IsDefaultStatement AndAlso depth = 0) Then
                    Exit While
                End If
                A.Add(line)
                line = line.NextTargetLine
            End While
            Return A
        Catch ex As Exception
            HandleException(ex)
            Return A
        End Try
    End Function


    ''' <summary>
    ''' Same walk as FindCaseBlock, started from a default label, so its section ends at another
    ''' label or at the switch's closing brace.
    ''' </summary>
    Public Function FindDefaultBlock() As Collections.ArrayList
        Dim line As BasicTargetLine, depth As Integer

        Dim A As New Collections.ArrayList
        Try

            '  This line is the first line after the default statement.
            '
            line = Me.NextTargetLine
            depth = 0
            While Not IsNothing(line)
                If line.IsStartingBracket Then
                    depth += 1
                End If
                If line.IsEndingBracket Then
                    depth -= 1
                    If depth = -1 Then
                        Exit While
                    End If
                End If
                If (line.IsCaseStatement AndAlso depth = 0) OrElse (line.IsDefaultStatement AndAlso depth = 0) Then
                    Exit While
                End If
                A.Add(line)
                line = line.NextTargetLine
            End While
            Return A
        Catch ex As Exception
            HandleException(ex)
            Return A
        End Try
    End Function

    ''' <summary>
    ''' Returns the default label at this depth, or the brace closing the switch when no default
    ''' follows, or Nothing if the list ends first.
    ''' </summary>
    Private Function FindDefaultStatement() As BasicTargetLine
        Dim line As BasicTargetLine, depth As Integer

        '  This line is the first line after the case statement.
        '
        line = Me.NextTargetLine
        depth = 0
        While Not IsNothing(line)
            If line.IsStartingBracket Then
                depth += 1
            End If
            If line.IsEndingBracket Then
                depth -= 1
                If depth = -1 Then
                    Return line
                End If
            End If
            If line.IsDefaultStatement AndAlso depth = 0 Then
                Return line
            End If
            line = line.NextTargetLine
        End While

        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the nearest foreach header above this line by position only, stopping at a method or
    ''' property header so it never crosses into another member.
    ''' </summary>
    Public Function ContainingForEachLine() As BasicTargetLine
        Dim Line As BasicTargetLine

        Line = Me.PreviousTargetLine
        While Not Line Is Nothing
            If Line.LineClassification = TargetLineType.PROPERTY OrElse Line.LineClassification = TargetLineType.METHOD Then
                Return Nothing
            End If

            If Line.IsForEachStatement Then
                Return Line
            End If
            Line = Line.PreviousTargetLine
        End While

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the nearest INTERFACE line anywhere above, with no stop at type or member
    ''' boundaries.
    ''' </summary>
    Public Function ContainingInterfaceLine() As BasicTargetLine
        Dim Line As BasicTargetLine

        Line = Me.PreviousTargetLine
        While Not IsNothing(Line)
            If Line.LineClassification = TargetLineType.INTERFACE Then
                Return Line
            End If
            Line = Line.PreviousTargetLine
        End While

        Return Nothing
    End Function

    ''' <summary>
    ''' The // goes before any leading whitespace and the classification is left unchanged, so
    ''' bracket counting still sees the line as code.
    ''' </summary>
    Public Sub CommentOutLine()
        Me.Text = "//" & Me.Text
    End Sub

    ''' <summary>
    ''' Trims the line and swaps a leading private or protected for public; Mid(s, 9) drops the 8
    ''' characters of private plus its space, for example private int x; becomes public int x;. Any
    ''' other line just gets public in front, and leading indentation is lost.
    ''' </summary>
    Public Sub ForcePublic()
        Dim s As String

        s = Me.Text.Trim()
        If s Like "public *" Then
            Exit Sub
        ElseIf s Like "private *" Then
            s = "public " & Mid(s, 9)
        ElseIf s Like "protected *" Then
            s = "public " & Mid(s, 11)
        Else
            s = "public " & s
        End If

        Me.Text = s
    End Sub

    ''' <summary>
    ''' Unlinks this line only when it has neighbours on both sides; the first and last lines are
    ''' left in place, and this node keeps its own links.
    ''' </summary>
    Public Sub Delete()
        If Not NextTargetLine Is Nothing AndAlso Not PreviousTargetLine Is Nothing Then
            Me.NextTargetLine.PreviousTargetLine = PreviousTargetLine
            Me.PreviousTargetLine.NextTargetLine = NextTargetLine
        End If
    End Sub

    ''' <summary>
    ''' True for the line right after a switch header, which is normally its opening brace, when the
    ''' settings say case labels are not indented.
    ''' </summary>
    Public Function SwitchWithNonIndentedCaseLabels() As Boolean
        Dim Line As BasicTargetLine

        If ApplicationSettings.IndentCaseLabels Then
            Return False
        End If

        Line = PreviousSignificantTargetLine()
        If Line Is Nothing Then
            Return False
        End If

        If Line.LineClassification = TargetLineType.SWITCH Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' True for the first significant line after a control, method or accessor header, or after a
    ''' line ending in =&gt;, when the settings say block contents are not indented.
    ''' </summary>
    Public Function StartOfNonIndentedBlock() As Boolean
        Dim Line As BasicTargetLine

        If ApplicationSettings.IndentBlockContents Then
            Return False
        End If

        Line = PreviousSignificantTargetLine()
        If Line Is Nothing Then
            Return False
        End If

        Select Case Line.LineClassification
            Case TargetLineType.CATCH, TargetLineType.ELSE, TargetLineType.FOREACH, TargetLineType.IF, TargetLineType.USING,
                  TargetLineType.DO, TargetLineType.FINALLY, TargetLineType.FOR, TargetLineType.LOCK,
                  TargetLineType.METHOD, TargetLineType.PROPERTY_GET,
                  TargetLineType.PROPERTY_SET, TargetLineType.TRY, TargetLineType.WHILE, TargetLineType.EVENT_ADD,
                  TargetLineType.EVENT_REMOVE

                Return True
            Case Else
                If Line.StartOfMultiLineLambda() Then
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Uses ClosesLine to find the opener, then asks the line after it the same question, so a
    ''' closing brace is un-indented exactly when its opening brace was.
    ''' </summary>
    Public Function EndOfNonIndentedBlock() As Boolean
        '  It's not the end of an indented block if this block was not supposed to be indented

        If ApplicationSettings.IndentBlockContents Then
            Return False
        End If
        If Me.ClosesLine Is Nothing Then
            Return False
        End If

        If Me.ClosesLine.NextSignificantTargetLine Is Nothing Then
            Return False
        End If

        Return ClosesLine.NextSignificantTargetLine.StartOfNonIndentedBlock
    End Function

    ''' <summary>
    ''' Same pairing as EndOfNonIndentedBlock, applied to the case-label indentation setting.
    ''' </summary>
    Public Function EndOfSwitchWithNonIndentedCaseLabels() As Boolean
        '  It's not the end of this block if the case labels were not supposed to
        '  be indented.

        If ApplicationSettings.IndentCaseLabels Then
            Return False
        End If
        If ClosesLine Is Nothing Then
            Return False
        End If

        If ClosesLine.NextSignificantTargetLine Is Nothing Then
            Return False
        End If

        Return Me.ClosesLine.NextSignificantTargetLine.SwitchWithNonIndentedCaseLabels
    End Function

    ''' <summary>
    ''' True for lines such as } and } else, judged on the trimmed text.
    ''' </summary>
    Public Function StartsWithClosingBrace() As Boolean
        If Me.Text.Trim() Like "}*" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only the simple control statements listed here may drop their braces around one statement;
    ''' switch, try, catch, finally and every declaration always keep them.
    ''' </summary>
    Public Function BracketsNecessaryForOneStatementBlock() As Boolean
        '
        ' Under most circumstances, we will output the brackets
        ' even if we don't need them for safety.
        ' We will not output brackets if it is a known
        ' one-statement block.
        '
        Select Case Me.LineClassification
            Case TargetLineType.ELSE, TargetLineType.FOREACH, TargetLineType.IF, TargetLineType.USING,
                  TargetLineType.DO, TargetLineType.FOR, TargetLineType.LOCK,
                  TargetLineType.WHILE
                Return False

            Case Else
                Return True
        End Select
    End Function


    ''' <summary>
    ''' Removes the braces only when this line is the { of a removable control block with a known
    ''' EndingLine, exactly one statement sits inside, and none of the exceptions below apply.
    ''' </summary>
    Public Function ShouldRemoveBrackets() As Boolean
        '  Brackets are only removed around single-statement control blocks,
        '  and only when braces are wanted where necessary.
        Dim PrevSignificantLine As BasicTargetLine
        Dim NextSigLine As BasicTargetLine

        Try
            If Me.LineClassification <> TargetLineType.STARTING_BRACKET OrElse ApplicationSettings.BracesInControlBlocks <> BracesInControlBlocksType.When_Necessary Then
                Return False
            End If

            '  Now is it a singleton block?
            '  This ensures that we are in a control block
            '  and not just sitting in some random method.
            '  
            PrevSignificantLine = PreviousSignificantTargetLine()
            If PrevSignificantLine Is Nothing Then
                Return False
            End If
            If PrevSignificantLine.EndingLine Is Nothing Then
                Return False
            End If
            If PrevSignificantLine.BracketsNecessaryForOneStatementBlock Then
                Return False
            End If

            ' If the first inner statement's NextStatement is the block's ending line, the block
            ' holds one statement; a nested block counts as one because NextStatement jumps past
            ' it.
            NextSigLine = NextSignificantTargetLine()
            '  Do we have one statement between the
            '  brackets?
            If NextSigLine.NextStatement IsNot PrevSignificantLine.EndingLine Then
                Return False
            End If

            '  A label keeps its brackets.
            If NextSigLine.LineClassification = TargetLineType.LABEL Then
                Return False
            End If

            ' A for or foreach inside the block keeps the outer braces even when it is the only
            ' statement.
            If NextSigLine.LineClassification = TargetLineType.FOREACH OrElse
                NextSigLine.LineClassification = TargetLineType.FOR Then
                '  Nested loops keep their brackets.
                Return False
            End If

            '  An if nested in an if that has an else keeps its brackets,
            '  so that the else stays with the outer if.
            If PrevSignificantLine.LineClassification = TargetLineType.IF AndAlso
                NextSigLine.LineClassification = TargetLineType.IF AndAlso
                PrevSignificantLine.IfStatementHasElse() Then

                Return False
            End If

            '  A statement that starts with two words (such as a declaration)
            '  keeps its brackets; return and goto statements do not.
            Dim fields As String() = NextSigLine.Text.Trim().Split(New Char() {" "c, ControlChars.Tab})
            If (fields.Length > 1) AndAlso (fields(0) <> "return") AndAlso (fields(0) <> "goto") AndAlso (Len(fields(0)) > 0) AndAlso
                (Len(fields(1)) > 0) AndAlso (Char.IsLetter(fields(0).Chars(0)) AndAlso
                Char.IsLetter(fields(1).Chars(0))) AndAlso (InStr(fields(0), "(") = 0) Then

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the first significant line at depth zero after the if body. Example: if (a), {, x();,
    ''' }, else gives depth 1 at the brace, skips x(); at depth 1, comes back to 0 at }, then finds
    ''' else and returns True. An unbraced if stops at its single statement and returns False.
    ''' </summary>
    Private Function IfStatementHasElse() As Boolean
        '  Check to see if the current if statement has an "else" statement.
        Dim CurrentLine As BasicTargetLine
        Dim Depth As Integer

        If Me.LineClassification <> TargetLineType.IF Then
            Return False
        End If
        CurrentLine = Me.NextSignificantTargetLine()
        Depth = 0

        While Not CurrentLine Is Nothing
            If CurrentLine.IsStartingBracket Then
                Depth += 1
            ElseIf CurrentLine.IsEndingBracket Then
                Depth -= 1
            ElseIf Depth = 0 Then
                If CurrentLine.IsElseStatement Then
                    Return True
                Else
                    Return False
                End If
            End If

            CurrentLine = CurrentLine.NextSignificantTargetLine
        End While

        Return False
    End Function

    ''' <summary>
    ''' Each check covers one kind of header above this opening brace (type, method or control
    ''' block), each with its own setting; any match puts the brace on the header line.
    ''' </summary>
    Public Function PutOpeningBraceOnPreceedingLine() As Boolean
        If ApplicationSettings.OpeningBraceOnNewLineForTypes = False AndAlso IsStartingBracket() Then
            Dim prevLine As BasicTargetLine = PreviousSignificantTargetLine()
            If prevLine IsNot Nothing AndAlso prevLine.IsType Then
                Return True
            End If
        End If

        If ApplicationSettings.OpeningBraceOnNewLineForMethods = False AndAlso IsStartingBracket() Then
            Dim prevLine As BasicTargetLine = PreviousSignificantTargetLine()
            If prevLine IsNot Nothing AndAlso prevLine.IsMethod Then
                Return True
            End If
        End If

        If ApplicationSettings.OpeningBraceOnNewLineForControlBlocks = False AndAlso IsStartingBracket() Then
            Dim prevLine As BasicTargetLine = PreviousSignificantTargetLine()
            If prevLine IsNot Nothing AndAlso prevLine.IsControlBlock Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' else, catch and finally go up only when the previous significant line's code, with comments
    ''' removed, ends in a closing brace and the matching setting says the keyword is not on a new
    ''' line.
    ''' </summary>
    Public Function PutKeywordOnPreceedingLine() As Boolean
        Dim prevLine As BasicTargetLine = PreviousSignificantTargetLine()
        If prevLine Is Nothing Then Return False

        If Microsoft.VisualBasic.Right(prevLine.TextWithoutComments.TrimEnd, 1) <> "}" Then Return False

        If ApplicationSettings.ElseOnNewLine = False AndAlso IsElseStatement() Then
            Return True
        End If
        If ApplicationSettings.CatchOnNewLine = False AndAlso IsCatchStatement() Then
            Return True
        End If
        If ApplicationSettings.FinallyOnNewLine = False AndAlso LineClassification = TargetLineType.FINALLY Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' The code treats position 0 as no comment and 1 as a line that is all comment; leading
    ''' whitespace is kept, so an indented comment line returns just its indentation.
    ''' </summary>
    Public Function TextWithoutComments() As String
        '  This function returns the text with comments removed.
        Dim pos As Integer

        pos = CommentPosition()
        Select Case pos
            Case 0
                Return Me.Text
            Case 1
                Return ""
            Case Else
                Return Microsoft.VisualBasic.Left(Text, pos - 1)
        End Select
    End Function

    Public Function CommentPosition() As Integer
        Return ModCommon.SearchTargetLineFor(Text, "//")
    End Function

    ''' <summary>
    ''' Example: for x = 1; // c and s = y the comment starts at 8, the code part trims to x = 1;,
    ''' and the result is x = 1; y // c. Leading indentation is kept.
    ''' </summary>
    Public Sub AddToEndBeforeComments(ByVal s As String)
        '  Adds s to the end of the line, before any trailing comment.
        Dim i As Integer

        i = CommentPosition()
        If i = 0 Then
            Me.Text = Me.Text.TrimEnd & " " & s.Trim
        Else
            Me.Text = Microsoft.VisualBasic.Left(Me.Text, i - 1).TrimEnd & " " & s.Trim & " " & Mid(Me.Text, i).Trim
        End If
    End Sub

    ''' <summary>
    ''' Type-level headers, used by PutOpeningBraceOnPreceedingLine with the type brace setting;
    ''' namespace is grouped with them.
    ''' </summary>
    Public Function IsType() As Boolean
        Select Case LineClassification
            Case TargetLineType.NAMESPACE, TargetLineType.CLASS, TargetLineType.ENUM, TargetLineType.INTERFACE, TargetLineType.STRUCT
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Member headers that take the method brace setting; a whole property header is not listed,
    ''' only its get and set accessors, and event headers are.
    ''' </summary>
    Public Function IsMethod() As Boolean
        Select Case LineClassification
            Case TargetLineType.METHOD, TargetLineType.PROPERTY_GET, TargetLineType.PROPERTY_SET, TargetLineType.EVENT
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Statement headers that take the control-block brace setting, including switch, try, catch
    ''' and finally, unlike BracketsNecessaryForOneStatementBlock.
    ''' </summary>
    Public Function IsControlBlock() As Boolean
        Select Case LineClassification
            Case TargetLineType.CATCH, TargetLineType.ELSE, TargetLineType.FOREACH, TargetLineType.IF,
                 TargetLineType.SWITCH, TargetLineType.USING, TargetLineType.DO, TargetLineType.FINALLY,
                 TargetLineType.FOR, TargetLineType.LOCK, TargetLineType.TRY, TargetLineType.WHILE
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' A trailing comment is cut off before testing for a final =&gt;, so x =&gt; // note still
    ''' counts as the start of a multiline lambda.
    ''' </summary>
    Public Function StartOfMultiLineLambda() As Boolean
        Dim Line As String, CommentPos As Integer

        Line = Me.Text.Trim()
        CommentPos = ModCommon.SearchTargetLineFor(Line, "//")
        If CommentPos > 1 Then
            Line = Microsoft.VisualBasic.Left(Line, CommentPos - 1).Trim
        End If

        If Line.Length > 1 AndAlso Right(Line, 2) = "=>" Then
            Return True
        Else
            Return False
        End If
    End Function

End Class  '  BasicTargetLine
