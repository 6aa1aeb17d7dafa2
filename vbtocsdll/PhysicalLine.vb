''' <summary>
''' PhysicalLine holds one line of VB source text and splits it into tokens. Each token is added
''' both to this line's own Tokens and to the logical line (an UndefinedLine) that the statement
''' belongs to. Parse scans the characters, gathers plain text in tokenText and flushes it through
''' AddToken or a typed Add*Token helper whenever a delimiter is reached. Every helper ends in
''' AddTokenToCollection. A logical line is finished and classified at a separating colon and at the
''' end of the line, unless an implicit continuation or an open multi-line string carries it into
''' the next physical line. Lines must be parsed in file order, because Parse reads the previous
''' line's continuation flags, and the Shared XML and attribute state also carries from line to line
''' until InitializeSharedVariables resets it.
''' </summary>
Public NotInheritable Class PhysicalLine
    Inherits LineAbstract

    ''' <summary>
    ''' The line with trailing whitespace removed by the constructor; ToString returns it, and Parse
    ''' strips it further before scanning.
    ''' </summary>
    Public Text As String
    Public LineNumber As Integer
    ''' <summary>
    ''' Set by Parse when an underscore qualifies as an explicit line continuation; no token is
    ''' added for the underscore itself.
    ''' </summary>
    Public HasLineContinuation As Boolean = False
    ''' <summary>
    ''' Parse shifts these indexes down by the number of leading whitespace characters it removes,
    ''' so they match positions in the stripped text.
    ''' </summary>
    Public LineContinuations As ArrayList ' indexes where line continuations follow within the line (as a result of strings and dates spanning more than 1 line)
    ''' <summary>
    ''' When True, Parse skips the implicit continuation check and clears
    ''' HasImplicitLineContinuation.
    ''' </summary>
    Private IsLastLine As Boolean
    ''' <summary>
    ''' After Parse, an open string on this line is carried over using this text, so the trailing
    ''' spaces that Text dropped stay in the string value.
    ''' </summary>
    Private RawLine As String ' the line as passed to the constructor, before trailing whitespace is dropped
    ''' <summary>
    ''' Read by the next line's Parse, which reuses this line's unfinished logical line instead of
    ''' starting a new one; only assigned for VS2010 or later projects.
    ''' </summary>
    Public HasImplicitLineContinuation As Boolean = False ' indicate that this line ends with an undefined symbol to signify an implicit VB.Net Line Continuation
    ''' <summary>
    ''' When the next line is parsed, it keeps its leading whitespace, starts inside the string and
    ''' seeds its token text from Token.
    ''' </summary>
    Public HasMultiLineString As Boolean = False ' indicate that this line contains a multi-line string
    ''' <summary>
    ''' String text still open at the end of this line: the gathered characters, the raw trailing
    ''' whitespace and a newline. The next line's Parse uses it as the start of its token text.
    ''' </summary>
    Public Token As String = ""

    ''' <summary>
    ''' True from an attribute's opening "&lt;" to its closing "&gt;", and passed into every token
    ''' created in between. Being Shared, it persists across physical lines and across instances
    ''' until InitializeSharedVariables clears it.
    ''' </summary>
    Private Shared inAttribute As Boolean = False
    ''' <summary>
    ''' Name written before ":=" in a named argument; StoreArgumentName attaches it to the next
    ''' token added and then clears it.
    ''' </summary>
    Private argumentName As String = ""
    ''' <summary>
    ''' True while scanning an XML literal. It is Shared so that a literal spanning several physical
    ''' lines keeps its context from one Parse call to the next.
    ''' </summary>
    Public Shared inXml As Boolean = False
    ''' <summary>
    ''' Taken from the text after the literal's opening "&lt;" up to the first "&gt;" or space, and
    ''' later matched against "&lt;/" + tag to find the closing element.
    ''' </summary>
    Public Shared xmlTag As String = ""  ' the xml tag (if inXml = True)
    ''' <summary>
    ''' True when the tag text itself starts with "&lt;%", meaning the element name came from an
    ''' embedded expression; such an element can also be closed by "&lt;/&gt;".
    ''' </summary>
    Public Shared xmlTagComputed As Boolean = False
    ''' <summary>
    ''' Incremented at each "&lt;%=" hole start and decremented at each "&lt;/&gt;", so a nested
    ''' "&lt;/&gt;" inside a computed element does not end the whole literal.
    ''' </summary>
    Public Shared xmlHoleTags As Integer = 0 ' the number of tag levels since first xml hole
    ''' <summary>
    ''' Tells AddToken how to wrap the next flushed text: classify it normally, or wrap it as an
    ''' XMLToken or XMLLineToken.
    ''' </summary>
    Public Shared tokenType As XmlTokenType = XmlTokenType.None

    ''' <summary>
    ''' None lets AddToken classify text with ClassifyToken; XmlToken wraps it in an XMLToken;
    ''' XmlLineToken wraps it in an XMLLineToken.
    ''' </summary>
    Enum XmlTokenType
        None
        XmlToken
        XmlLineToken
    End Enum

    ''' <summary>
    ''' Leaves File, Text and the other fields unset; NextLine and NextSignificantLineText return
    ''' their empty results when File is Nothing.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Stores the raw and trimmed text, the one-based number, the continuation indexes and the
    ''' last-line flag; no tokenizing happens until Parse is called. The continuation list is kept
    ''' as given and is later replaced, not changed in place, by SubtractFromLineContinuations.
    ''' </summary>
    Sub New(ByVal line As String, ByVal lineNumber As Integer, ByVal vbFile As VBFile, ByVal lineContinuations As ArrayList, ByVal isLastLine As Boolean)

        MyBase.New(vbFile)
        ' Trailing whitespace is dropped here (RawLine keeps it for a string still open at the end of
        ' the line); leading whitespace is removed in Parse unless the line continues such a string.
        Text = RTrim(line)
        RawLine = line
        File = vbFile
        Me.LineNumber = lineNumber
        Me.LineContinuations = lineContinuations
        Me.IsLastLine = isLastLine

    End Sub

    ''' <summary>
    ''' Base-class hook that supplies the collection type used for this line's tokens.
    ''' </summary>
    Protected Overrides Sub InitializeTokens()
        m_tokens = New PhysicalLineTokenCollection
    End Sub

    Public Overrides Function ToString() As String

        Return Text

    End Function

    ''' <summary>
    ''' The getter creates the collection on first use, so callers such as PreviousLogicalLine and
    ''' AddTokenToCollection never see Nothing.
    ''' </summary>
    Public Overrides Property Tokens As LineTokenCollection
        Get
            ' Select Case True works here as a plain If on the condition in the Case.
            Select Case True
                Case m_tokens Is Nothing
                    m_tokens = New PhysicalLineTokenCollection
            End Select
            Tokens = m_tokens
        End Get
        Set
            m_tokens = Value
        End Set
    End Property

    Function PreviousLine() As PhysicalLine

        PreviousLine = Nothing

        If LineNumber >= 2 Then
            PreviousLine = CType(File.PhysicalLines.Contents(LineNumber - 2), PhysicalLine)
        End If

    End Function

    ''' <summary>
    ''' Index LineNumber is the following line, because LineNumber is one-based; when LineNumber
    ''' reaches the collection's count, this is the last line and Nothing is returned.
    ''' </summary>
    Function NextLine() As PhysicalLine
        NextLine = Nothing

        If File Is Nothing Then
            Return Nothing
        End If

        If LineNumber >= File.PhysicalLines.ContentsCount() Then
            Return Nothing
        End If

        NextLine = CType(File.PhysicalLines.Contents(LineNumber), PhysicalLine)

    End Function

    ''' <summary>
    ''' Reads raw text from the file's line list rather than a PhysicalLine object, so it works
    ''' before the next line has been parsed; Parse uses it to test for implicit continuation.
    ''' </summary>
    Function NextLineText() As String
        NextLineText = ""
        If File Is Nothing OrElse Not File.m_Lines Is Nothing = False Then
            Return ""
        End If
        If LineNumber >= File.LinesCount Then
            Return ""
        End If
        NextLineText = File(LineNumber)

    End Function

    ''' <summary>
    ''' Starting at index LineNumber, which is the next line, it returns the first line that is not
    ''' blank after StripWhitespace, does not start with an apostrophe and does not start with "REM
    ''' " in any case. The original unstripped text is returned. For example, if the next lines are
    ''' blank, "' note" and "Public Class A", the third one is returned.
    ''' </summary>
    Function NextSignificantLineText() As String
        ' skip any blank lines or comments

        NextSignificantLineText = ""
        If File Is Nothing Then
            Return ""
        End If
        If LineNumber >= File.LinesCount Then
            Return ""
        End If

        For ix As Integer = 0 To File.LinesCount() - LineNumber - 1
            Dim t As String = StripWhitespace(File.Item(LineNumber + ix))

            If t.Length > 0 AndAlso t.Chars(0) <> "'" AndAlso Not t.ToUpper Like "REM *" Then
                Return File(LineNumber + ix)
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Steps back over earlier physical lines that have no tokens and returns the logical line of
    ''' the last token on the nearest line that has some; returns Nothing when every earlier line is
    ''' empty or there is none.
    ''' </summary>
    Private Function PreviousLogicalLine() As LogicalLine

        Dim p As PhysicalLine = PreviousLine()

        Do While Not p Is Nothing AndAlso p.Tokens.ContentsCount = 0
            p = p.PreviousLine
        Loop

        If p Is Nothing Then
            Return Nothing
        End If

        Return p.Tokens.LastToken.LogicalLine

    End Function

    ''' <summary>
    ''' A "&lt;" can open an attribute only where one may stand: on an empty logical line, or after
    ''' a comma, "(", As or a closing attribute "&gt;". For example, in "Sub F(&lt;Out&gt; x", the
    ''' "&lt;" follows "(".
    ''' </summary>
    Private Function CanNextTokenBeAttributeStart(ByVal l As LogicalLine) As Boolean

        If l.Tokens.ContentsCount = 0 Then
            Return True
        End If

        Dim t As Token = l.LastToken
        If t.IsCommaToken OrElse _
            t.IsLeftParenToken OrElse _
            t.IsAsToken OrElse _
            t.IsAttributeEndToken Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Builds a new list with every index lowered by nbr; for example, [20, 35] with 4 removed
    ''' leading characters becomes [16, 31].
    ''' </summary>
    Private Sub SubtractFromLineContinuations(ByVal nbr As Integer)
        Dim continuations As New ArrayList

        For Each i As Integer In LineContinuations
            continuations.Add(i - nbr)
        Next

        LineContinuations = continuations

    End Sub

    ''' <summary>
    ''' Must run before a new file is parsed, or an attribute or XML literal left open in the
    ''' previous file would change how this file's tokens are made. The XML fields are reset only
    ''' for projects at VS2008 or later; inAttribute is reset in every case.
    ''' </summary>
    Shared Sub InitializeSharedVariables()

        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
            inXml = False
            xmlTag = ""
            xmlTagComputed = False
            xmlHoleTags = 0
            tokenType = XmlTokenType.None
        End If

        PhysicalLine.inAttribute = False

    End Sub

    ''' <summary>
    ''' Tokenizes this line in one pass. pos marks where the pending token starts in s, and i may
    ''' jump ahead when several characters are consumed together. raiseErrorEvents is passed on to
    ''' ClassifyLine when logical lines are finished.
    ''' </summary>
    Public Sub Parse(Optional ByVal raiseErrorEvents As Boolean = True)
        Dim i As Integer
        Try
            Dim s As String = Me.Text
            ' Leading whitespace is kept only when this line continues a string left open on the
            ' previous line (VS2015 or later), because those spaces belong to the string's value.
            If Not (Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2015OrGreater AndAlso Not PreviousLine() Is Nothing AndAlso PreviousLine.HasMultiLineString) Then
                s = StripStartWhitespace(Me.Text)
            End If
            ' Number of leading characters removed; used after the loop to find the untrimmed
            ' remainder of RawLine for a string that is still open.
            Dim leadingCount As Integer = Me.Text.Length - s.Length
            SubtractFromLineContinuations(Me.Text.Length - s.Length)
            s = StripEndWhitespace(s)

            ' ubChars is the last index in s, or -1 for an empty line; tokenText collects
            ' characters until a delimiter flushes them.
            Dim chars() As Char = s.ToCharArray
            Dim ubChars As Integer = UBound(chars)
            Dim inString As Boolean = False
            Dim tokenText As String = ""
            Dim pos As Integer = 0
            Dim logicalLine As LogicalLine = Nothing
            Dim closingHash As Integer
            Dim j As Integer
            Dim ss As String
            Dim finishUndefinedLine As Boolean = True

            ' Chooses the logical line that receives this line's tokens. The first line starts a
            ' new UndefinedLine. A line after an implicit continuation or an open string reuses
            ' the previous logical line, if it is still an UndefinedLine. Any other line starts an
            ' UndefinedLine chained to the previous logical line.
            If PreviousLine() Is Nothing Then
                logicalLine = New UndefinedLine(File, Me)
            Else
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                    If PreviousLine.HasImplicitLineContinuation Then
                        logicalLine = PreviousLogicalLine()
                        If logicalLine Is Nothing Then
                            logicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
                        ElseIf Not logicalLine.IsUndefinedLine Then
                            logicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
                        End If
                        ' Clearing the flag stops the code below from replacing the continued
                        ' logical line with a new one.
                        finishUndefinedLine = False
                    End If
                End If
                If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
                    If PreviousLine.HasMultiLineString Then
                        ' The carried text from the previous line becomes the start of this
                        ' string, so the first closing quote emits one string token covering both
                        ' lines.
                        tokenText = PreviousLine.Token
                        inString = True
                        logicalLine = PreviousLogicalLine()
                        If logicalLine Is Nothing Then
                            logicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
                        ElseIf Not logicalLine.IsUndefinedLine Then
                            logicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
                        End If
                        finishUndefinedLine = False
                    End If
                End If
                If finishUndefinedLine Then
                    logicalLine = New UndefinedLine(File, PreviousLogicalLine, Me)
                End If
            End If

            ' An empty line gets a BlankToken at position 0 so that it still has a token; the For
            ' loop below does not run when ubChars is -1.
            If ubChars = -1 Then
                AddBlankToken(0, logicalLine, inAttribute)
            End If

            ' xmlStartPos is the index just after the literal's opening "<"; inXmlHole is True
            ' between "<%=" and "%>"; the last flag is set after ".<" so that ">", "-" and ":"
            ' stay inside an XML axis name such as x.<a-b>.
            Dim xmlStartPos As Integer = 0
            Dim inXmlHole As Boolean = False
            Dim inXmlAfterDotPartOfMemberReferenceSearchToken As Boolean = False
            For i = 0 To ubChars

                ' A line starting with "If." emits "If" on its own, and scanning resumes at the
                ' dot. The ubChars > 1 test guarantees that chars(2) exists.
                If i = 0 AndAlso ubChars > 1 AndAlso chars(0) = "I"c AndAlso chars(1) = "f"c AndAlso chars(2) = "."c Then
                    AddToken("If", pos, logicalLine, inAttribute)
                    i = 1
                Else
                    ' Jumps straight to the next delimiter from ParseTokens and appends the plain
                    ' run before it in one step. Mid is one-based, so if n = 3 and i = 0, Mid(s,
                    ' 1, 3) appends characters 0 to 2 and i becomes 3.
                    Dim n As Integer = s.IndexOfAny(ParseTokens, i)

                    If n > i Then
                        tokenText = tokenText & Mid(s, i + 1, n - i)
                        ' Inside a With block, "Not.Enabled" is split so that "Not" becomes its
                        ' own token and ".Enabled" stays pending as a member access on the With
                        ' object.
                        If tokenText(0) = "N"c AndAlso tokenText Like "Not.*" AndAlso Not logicalLine Is Nothing AndAlso Not (logicalLine.ContainingWithLine Is Nothing) Then
                            AddToken("Not", pos, logicalLine, inAttribute)
                            tokenText = Mid(tokenText, 4)
                        End If
                        i = n
                    ElseIf n = -1 Then
                        ' No delimiter remains, so the rest of the line joins the pending token;
                        ' it is flushed after the loop.
                        tokenText = tokenText & Mid(s, i + 1)
                        Exit For
                    End If

                    Dim c As Char = chars(i)
                    ' In XML literal mode, characters are added to the literal text, except at
                    ' hole boundaries and at the ">" or space that sets or closes the tag.
                    If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso inXml Then
                        If inXmlHole Then
                            ' "%>" closes an embedded expression. The expression text is flushed,
                            ' a hole-end token is added at i, tokenType returns to XmlToken so the
                            ' following text is wrapped as XML, and i skips the ">".
                            If c = "%"c AndAlso i + 1 <= ubChars AndAlso chars(i + 1) = ">"c Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i
                                AddXMLHoleEndToken(tokenText, pos, logicalLine, inAttribute)
                                tokenType = XmlTokenType.XmlToken
                                inXmlHole = False
                                pos = i + 2
                                i = i + 1
                                Continue For
                            Else
                                ' do nothing
                            End If
                        ElseIf c = ">"c OrElse c = " "c Then
                            ' The first ">" or space after the opening "<" fixes the tag. For
                            ' example, in s = "x = <root a='1'>", "<" is at 4, so xmlStartPos is
                            ' 5, and the space at 9 gives Mid(s, 6, 4) = "root".
                            If xmlTag = "" Then
                                xmlTag = Mid(s, xmlStartPos + 1, i - xmlStartPos)
                                tokenText = tokenText & c
                                xmlTagComputed = xmlTag Like "<%*"
                                Continue For
                            ElseIf Left(s, i).ToUpper() Like "*</" & xmlTag.ToUpper() OrElse
                                    xmlHoleTags > 0 AndAlso xmlTagComputed AndAlso Left(s, i + 1) Like "*</>" Then
                                ' end the xml hole
                                inXml = False
                                xmlHoleTags = 0
                                tokenText = tokenText & c
                                Exit For
                            ElseIf Left(s, i + 1) Like "*</>" Then
                                ' A "</>" that does not close the whole literal ends one nested
                                ' computed element; the character then goes through the ordinary
                                ' handling below.
                                xmlHoleTags -= 1
                            Else
                                tokenText = tokenText & c
                                Continue For
                            End If
                        ElseIf c = "<"c AndAlso i + 2 <= ubChars Then
                            ' "<%=" opens an embedded expression. The XML text so far is flushed
                            ' while tokenType is still XmlToken, then tokenType is set to None so
                            ' the expression's tokens are classified normally. i skips "%=".
                            If chars(i + 1) = "%"c AndAlso chars(i + 2) = "="c Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenType = XmlTokenType.None
                                tokenText = ""
                                pos = i
                                AddXMLHoleStartToken(tokenText, pos, logicalLine, inAttribute)
                                inXmlHole = True
                                xmlHoleTags = xmlHoleTags + 1
                                pos = i + 3
                                i = i + 2
                                Continue For
                            ElseIf Left(xmlTag, 1) = "?" Then
                                xmlTag = ""
                                xmlStartPos = i + 1
                                tokenText = tokenText & c
                                Continue For
                            Else
                                tokenText = tokenText & c
                                Continue For
                            End If
                        Else
                            tokenText = tokenText & c
                            Continue For
                        End If
                    End If

                    ' Inside a string, every character except a quote is taken literally, so
                    ' delimiters such as "," or "'" do not split it.
                    If inString AndAlso c <> """"c Then
                        tokenText = tokenText & c
                        Continue For
                    End If

                    Select Case c
                        Case "<"c

                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                                ' "Imports" followed by "<" is an XML namespace import; the
                                ' characters are copied up to and including ">" into one token, or
                                ' to the end of the line if no ">" appears.
                                If logicalLine.TokenCount = 1 AndAlso logicalLine.Tokens(0).IsImportsToken Then
                                    While i <= ubChars
                                        tokenText = tokenText & chars(i)
                                        If chars(i) = ">"c Then
                                            Exit While
                                        End If
                                        i = i + 1
                                    End While
                                    Exit Select
                                End If

                                ' An XML literal starts when the last token is Return or Select
                                ' and the "<" does not follow a dot, or when the nearest non-blank
                                ' character before "<" is "=". For example, in "x = <a/>", the
                                ' backward scan passes the space and finds "=".
                                If Not inXml Then
                                    Dim startXml As Boolean = False

                                    If Not logicalLine Is Nothing AndAlso Not logicalLine.Tokens Is Nothing AndAlso Not logicalLine.Tokens.Last Is Nothing Then
                                        If logicalLine.Tokens.Last.IsReturnToken OrElse logicalLine.Tokens.Last.IsSelectToken Then
                                            If i > 0 AndAlso chars(i - 1) = "."c Then
                                                ' this is being used as a member reference, NOT as the start of an Xml token
                                            Else
                                                startXml = True
                                            End If
                                        End If
                                    End If

                                    For j = i - 1 To 0 Step -1
                                        If chars(j) = "="c Then
                                            startXml = True
                                            Exit For
                                        ElseIf chars(j) = " "c OrElse chars(j) = vbTab Then
                                            ' do nothing
                                        Else
                                            Exit For
                                        End If
                                    Next

                                    If startXml Then
                                        inXml = True
                                        xmlStartPos = i + 1
                                        xmlTag = ""
                                        tokenType = XmlTokenType.XmlToken
                                        tokenText = tokenText & c
                                        Exit Select
                                    End If
                                End If  ' not inXml

                                ' ".<" is XML child-axis member access, as in doc.<item>, not a
                                ' comparison or attribute; the flag keeps the following ">" inside
                                ' the same token.
                                If i > 0 AndAlso chars(i - 1) = "."c Then
                                    tokenText = tokenText & c
                                    inXmlAfterDotPartOfMemberReferenceSearchToken = True
                                    Exit Select
                                End If

                            End If

                            ' Opens an attribute where CanNextTokenBeAttributeStart allows one,
                            ' except on a Case line (where "Case < 5" is a comparison) and before
                            ' ">" (which forms "<>"). Pending text is flushed before the start
                            ' token is added.
                            If Me.CanNextTokenBeAttributeStart(logicalLine) Then
                                If logicalLine.FirstToken Is Nothing OrElse Not logicalLine.FirstToken.IsCaseToken Then
                                    If (i + 1 >= chars.Length) OrElse chars(i + 1) <> ">" Then
                                        inAttribute = True
                                        AddToken(tokenText, pos, logicalLine, inAttribute)
                                        AddAttributeStartToken(i, logicalLine, inAttribute)
                                        tokenText = ""
                                        pos = i + 1
                                        Exit Select
                                    End If
                                End If
                            End If
                            ' A second "<" right after a pending "<" forms the shift operator
                            ' "<<", which is emitted at once.
                            If tokenText = "<" Then
                                tokenText = tokenText + c
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            ElseIf tokenText <> "" Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = c
                                pos = i + 1
                            Else
                                tokenText = tokenText & c
                            End If

                        Case ">"c

                            ' Closes an XML axis reference such as x.<name> and keeps the ">" in
                            ' the same token.
                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso inXmlAfterDotPartOfMemberReferenceSearchToken Then
                                tokenText = tokenText & c
                                inXmlAfterDotPartOfMemberReferenceSearchToken = False
                                Exit Select
                            End If

                            ' Ends the attribute. The flag is cleared before the flush, so the
                            ' flushed token and the end token are both added with inAttribute
                            ' False.
                            If inAttribute Then
                                inAttribute = False
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                AddAttributeEndToken(i, logicalLine, inAttribute)
                                ' An assembly attribute followed by a Class line is finished as
                                ' its own logical line here, rather than joining the statement
                                ' that comes next.
                                If Not logicalLine.SecondToken Is Nothing AndAlso logicalLine.SecondToken.IsAssemblyAttributeToken AndAlso NextSignificantLineText Like "*Class *" Then
                                    ' the assembly attribute is on a different line. Complete this logicalLine and let the "*Class *" finish it up by passing it and this line's attribute line
                                    FinishLogicalLine(logicalLine)
                                End If
                                tokenText = ""
                                pos = i + 1
                            Else
                                ' A ">" outside an attribute is held pending so that ">=" or ">>"
                                ' can form; if it follows "<", the completed "<>" is flushed at
                                ' once.
                                tokenText = tokenText & c
                                If i > 0 AndAlso chars(i - 1) = "<" Then
                                    AddToken(tokenText, pos, logicalLine, inAttribute)
                                    tokenText = ""
                                    pos = i + 1
                                End If
                            End If

                        Case "#"c
                            ' Looks ahead for a second "#" and collects the text between in ss;
                            ' closingHash only records that one was found, while j holds its
                            ' index. If ss is a valid date constant, a DateToken is added and i
                            ' jumps to the closing "#". Otherwise "#" stays in the pending token
                            ' text.
                            closingHash = -1
                            ss = ""
                            For j = i + 1 To ubChars
                                If chars(j) = "#"c Then
                                    closingHash = i
                                    Exit For
                                End If
                                ss = ss & chars(j)
                            Next
                            If closingHash = -1 Then
                                tokenText = tokenText & c
                            Else
                                If IsValidVBDateConstant(ss) Then
                                    AddToken(tokenText, pos, logicalLine, inAttribute)
                                    AddDateToken(ss, pos, logicalLine, inAttribute)
                                    tokenText = ""
                                    pos = j + 1
                                    i = j
                                Else
                                    tokenText = tokenText & c
                                End If
                            End If

                        Case """"c
                            ' An opening quote flushes pending text and sets pos to the quote's
                            ' index. Inside a string, a doubled quote is kept as two quote
                            ' characters and skipped over, so "a""b" yields the token text a""b. A
                            ' single quote, or a quote at the end of the line, closes the string.
                            If Not inString Then
                                inString = True
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i
                            Else
                                If i < ubChars Then
                                    If chars(i + 1) = """"c Then
                                        tokenText = tokenText & """"""
                                        i = i + 1
                                    Else
                                        AddStringToken(tokenText, pos, logicalLine, inAttribute)
                                        tokenText = ""
                                        pos = i + 1
                                        inString = False
                                    End If
                                Else
                                    AddStringToken(tokenText, pos, logicalLine, inAttribute)
                                    tokenText = ""
                                    pos = i + 1
                                    inString = False
                                End If
                            End If

                        Case ","c
                            ' The comma token is added directly at index i after flushing the text
                            ' before it.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            AddCommaToken(i, logicalLine, inAttribute)
                            tokenText = ""
                            pos = i + 1
                        Case "'"c
                            ' An apostrophe makes the rest of the line after it (Mid(s, i + 2)) a
                            ' comment token, and scanning stops.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            AddCommentToken(Mid(s, i + 2), i + 1, logicalLine, inAttribute)
                            tokenText = ""
                            Exit For
                        Case "R"c, "r"c
                            ' A qualifying REM takes the text starting four characters later as
                            ' the comment. For example, "REM hi" at i = 0 has ubChars 5, which is
                            ' greater than 3, so Mid(s, 5) = "hi". A bare "REM" yields an empty
                            ' comment.
                            If IsRemark(Mid(s, i + 1), chars, i) Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                If ubChars > (i + 3) Then
                                    AddCommentToken(Mid(s, i + 5), i + 1, logicalLine, inAttribute)
                                Else
                                    AddCommentToken("", i, logicalLine, inAttribute)
                                End If
                                tokenText = ""
                                Exit For
                            Else
                                tokenText = tokenText & c
                            End If
                        Case "+"c
                            ' Text such as "1E" followed by "+" and a digit is a numeric exponent,
                            ' so "1E+5" stays one token. Otherwise "+" is emitted on its own,
                            ' unless "=" follows (it is held for "+=") or it is the last character
                            ' (it is flushed after the loop).
                            If tokenText.Length > 1 AndAlso Right(tokenText, 1).ToUpper = "E"c AndAlso IsNumeric(Left(tokenText, tokenText.Length - 1)) AndAlso i < ubChars AndAlso IsNumeric(chars(i + 1)) Then
                                ' this is part of a decimal exponent
                                tokenText = tokenText & c
                            Else
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = c
                                pos = i
                                If i < ubChars AndAlso chars(i + 1) <> "="c Then
                                    AddToken(tokenText, pos, logicalLine, inAttribute)
                                    tokenText = ""
                                    pos = i + 1
                                End If
                            End If

                        Case "-"c
                            ' A "-" inside an XML axis name such as x.<a-b> stays part of the
                            ' name.
                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso inXmlAfterDotPartOfMemberReferenceSearchToken Then
                                tokenText = tokenText & c
                                Exit Select
                            End If

                            ' "-" is held pending before "=" (for "-=") or before a digit, so "-5"
                            ' becomes one token; otherwise it is emitted on its own.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            tokenText = c
                            pos = i
                            If i < ubChars AndAlso chars(i + 1) <> "="c AndAlso Not IsDigit(chars(i + 1)) Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            End If
                        Case "^"c
                            ' "^" is emitted on its own unless "=" follows; the held "^" then
                            ' combines into "^=" in the "=" case below.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            tokenText = c
                            pos = i
                            If i < ubChars AndAlso chars(i + 1) <> "="c Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            End If
                        Case "*"c
                            ' "*" follows the same rule: held before "=" to form "*=", otherwise
                            ' emitted on its own.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            tokenText = c
                            pos = i
                            If i < ubChars AndAlso chars(i + 1) <> "="c Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            End If

                        Case "/"c
                            ' "/" follows the same rule: held before "=" to form "/=", otherwise
                            ' emitted on its own.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            tokenText = c
                            pos = i
                            If i < ubChars AndAlso chars(i + 1) <> "="c Then
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            End If
                        Case "&"c
                            ' An "&" right after any character other than a space, quote or ")" is
                            ' kept in the current token, as in a type character suffix. Before O,
                            ' H or B it begins a numeric literal prefix such as "&H", and before
                            ' "=" it is held to form "&=". O and B are checked in uppercase, H in either case.
                            If i > 0 Then
                                If chars(i - 1) <> " "c AndAlso chars(i - 1) <> """"c AndAlso chars(i - 1) <> ")"c Then
                                    tokenText = tokenText & c
                                    Exit Select
                                Else
                                    AddToken(tokenText, pos, logicalLine, inAttribute)
                                End If
                            End If

                            If i < ubChars Then
                                Select Case chars(i + 1)
                                    Case "O"c, "H"c, "h"c, "B"c, "="c
                                        tokenText = c
                                        pos = i
                                    Case Else
                                        ' The concatenation token is created directly, so a plain
                                        ' "&" never goes through ClassifyToken.
                                        AddConcatenationToken(i, logicalLine, inAttribute)
                                        tokenText = ""
                                        pos = i + 1
                                End Select
                            Else
                                ' An "&" at the end of the line is taken as concatenation.
                                AddConcatenationToken(i, logicalLine, inAttribute)
                                tokenText = ""
                            End If

                        Case "="c

                            ' If the pending text is an operator prefix, "=" completes a compound
                            ' operator; for example, "x += 1" holds "+" and emits "+=". Otherwise
                            ' the pending text is flushed and "=" is emitted on its own, and the
                            ' empty text AddToken receives after a space is ignored.
                            If tokenText <> "&" AndAlso tokenText <> "+" AndAlso tokenText <> "-" AndAlso tokenText <> "*" AndAlso _
                                tokenText <> "/" AndAlso tokenText <> "^" AndAlso tokenText <> "<" AndAlso tokenText <> ">" AndAlso _
                                tokenText <> "<<" AndAlso tokenText <> ">>" Then

                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = c
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            Else
                                tokenText = tokenText & c
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            End If
                        Case "("c
                            ' For VS2008 or later, "If(" on a line that does not end in " Then"
                            ' and contains a comma is the ternary operator, as in y = If(a, b, c).
                            ' It is added as an identifier reference so it is not classified as
                            ' the If keyword.
                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater AndAlso tokenText.ToUpper = "IF" AndAlso Not s.ToUpper Like "* THEN" AndAlso s Like "*,*" AndAlso Not logicalLine Is Nothing AndAlso Not logicalLine.Tokens Is Nothing Then
                                AddIdentifierReferenceToken(tokenText, pos, logicalLine, inAttribute)
                            Else
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                            End If
                            AddLeftParenToken(i, logicalLine, inAttribute)
                            tokenText = ""
                            pos = i + 1
                        Case ")"c
                            ' Each bracket character flushes pending text and adds its own typed
                            ' token at index i.
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            AddRightParenToken(i, logicalLine, inAttribute)
                            tokenText = ""
                            pos = i + 1
                        Case "{"c
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            AddArrayStartToken(i, logicalLine, inAttribute)
                            tokenText = ""
                            pos = i + 1
                        Case "}"c
                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            AddArrayEndToken(i, logicalLine, inAttribute)
                            tokenText = ""
                            pos = i + 1
                        ' An underscore is an explicit continuation when it stands at the start of
                        ' the line or after whitespace, and is followed by whitespace, the end of
                        ' the line, or (only after whitespace) a quote. Otherwise it is part of a
                        ' name such as my_var.
                        Case "_"c
                            If i > 0 Then
                                If chars(i - 1) = " "c OrElse chars(i - 1) = vbTab Then
                                    If i < ubChars Then
                                        If chars(i + 1) = " "c OrElse chars(i + 1) = vbTab OrElse chars(i + 1) = """"c Then
                                            AddToken(tokenText, pos, logicalLine, inAttribute)
                                            HasLineContinuation = True
                                            tokenText = ""
                                            pos = i + 1
                                        Else
                                            tokenText = tokenText & c
                                        End If
                                    Else
                                        AddToken(tokenText, pos, logicalLine, inAttribute)
                                        HasLineContinuation = True
                                        tokenText = ""
                                        pos = i + 1
                                    End If
                                Else
                                    tokenText = tokenText & c
                                End If
                            Else
                                If i < ubChars Then
                                    If chars(i + 1) = " "c OrElse chars(i + 1) = vbTab Then
                                        AddToken(tokenText, pos, logicalLine, inAttribute)
                                        HasLineContinuation = True
                                        tokenText = ""
                                        pos = i + 1
                                    Else
                                        tokenText = tokenText & c
                                    End If
                                Else
                                    AddToken(tokenText, pos, logicalLine, inAttribute)
                                    HasLineContinuation = True
                                    tokenText = ""
                                    pos = i + 1
                                End If
                            End If
                        Case ":"c
                            ' For VS2008 or later, a colon stays inside the pending token within
                            ' an XML axis name, after an Imports token on this line, or when
                            ' SearchTargetLineFor finds ".<" in the pending text, as with a
                            ' namespace-prefixed axis x.<p:name>.
                            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                                If inXmlAfterDotPartOfMemberReferenceSearchToken Then
                                    tokenText = tokenText & c
                                    Exit Select
                                End If
                                If Not Tokens.Last Is Nothing AndAlso Tokens.Last.IsImportsToken Then
                                    tokenText = tokenText & c
                                    Exit Select
                                End If
                                If Not inString Then
                                    If SearchTargetLineFor(tokenText, ".<") > 0 Then
                                        tokenText = tokenText & c
                                        Exit Select
                                    End If
                                End If
                            End If

                            ' ":=" names an argument. Inside an attribute, the name and the
                            ' ColonEquals token are emitted; in every case the name is stored so
                            ' that StoreArgumentName attaches it to the next token. For example,
                            ' in F(count:=3), the token "3" gets ArgumentName "count". i skips the
                            ' "=".
                            If i <> ubChars AndAlso chars(i + 1) = "=" Then
                                If Me.inAttribute Then
                                    AddAttributeParameterNameToken(tokenText, pos, logicalLine, inAttribute)
                                    AddColonEqualsToken(i, logicalLine, inAttribute)
                                End If
                                argumentName = tokenText
                                tokenText = ""
                                i = i + 1
                                pos = i + 1
                            ElseIf Not inString AndAlso Me.inAttribute Then
                                tokenText = tokenText + c
                                AddToken(tokenText, pos, logicalLine, inAttribute)
                                tokenText = ""
                                pos = i + 1
                            Else
                                Dim lastLine As LogicalLine
                                ' A colon at the start or after whitespace separates statements.
                                ' The current logical line is finished, and a new UndefinedLine
                                ' chained to it collects the rest of this physical line; for
                                ' example, "a = 1 : b = 2" gives two logical lines.
                                If i = 0 OrElse chars(i - 1) = " "c OrElse chars(i - 1) = vbTab Then
                                    AddToken(tokenText, pos, logicalLine, inAttribute)
                                    lastLine = FinishLogicalLine(logicalLine, raiseErrorEvents)
                                    tokenText = ""
                                    pos = i + 1
                                    logicalLine = New UndefinedLine(File, lastLine, Me)
                                Else
                                    ' A colon directly after text ends the statement only if code
                                    ' follows. In "a = 1: b = 2", the token "1:" is emitted and
                                    ' the line is finished. In "Label1:" alone, or with only a
                                    ' comment after it, the colon stays pending and the label is
                                    ' flushed later as one token.
                                    Dim remainingToken As String

                                    Try
                                        remainingToken = Mid(s, i + 2).Trim.ToUpper()
                                    Catch
                                        remainingToken = ""
                                    End Try

                                    If remainingToken.Length > 0 AndAlso
                                        Not remainingToken Like "'*" AndAlso           ' commented?
                                        Not remainingToken Like "REM*" Then            ' remark?
                                        ' colons cannot be in variable names, so this token must be completed
                                        tokenText = tokenText & c
                                        AddToken(tokenText, pos, logicalLine, inAttribute)
                                        lastLine = FinishLogicalLine(logicalLine, raiseErrorEvents)
                                        tokenText = ""
                                        pos = i + 1
                                        logicalLine = New UndefinedLine(File, lastLine, Me)
                                    Else
                                        tokenText = tokenText & c
                                    End If
                                End If
                            End If

                        Case vbTab, " "c
                            ' Whitespace ends the pending token, except inside an attribute when
                            ' the next non-blank character is ":". In that case the name stays
                            ' pending for the ":=" handling above.
                            If Not inString AndAlso inAttribute Then
                                Dim p As Integer
                                Dim colonFollows As Boolean = False
                                For p = i + 1 To ubChars
                                    Select Case chars(p)
                                        Case vbTab, " "c
                                            ' do nothing
                                        Case ":"c
                                            colonFollows = True
                                            Exit For
                                        Case Else
                                            Exit For
                                    End Select
                                Next
                                If colonFollows Then
                                    Exit Select
                                End If
                            End If

                            AddToken(tokenText, pos, logicalLine, inAttribute)
                            tokenText = ""
                            pos = i + 1
                        Case "$"c
                            ' "$_MLL" followed by a number and "_" marks a multi-line lambda. The
                            ' number indexes File.MultiLineLambdaTokens, and the stored token is
                            ' positioned at i and appended to this logical line. i then advances
                            ' by the number's digit count plus six.
                            Dim suffix As String = Mid(s, i + 1)

                            If suffix.Length > 5 AndAlso Left(suffix, 5) = "$_MLL" AndAlso Not File Is Nothing AndAlso Not File.MultiLineLambdaTokens Is Nothing Then
                                suffix = Mid(suffix, 6)
                                Dim suffixSplit() As String = Split(suffix, "_")
                                Dim suffixParts As Integer = suffixSplit(0)
                                If suffixParts < File.MultiLineLambdaTokens.Count Then
                                    Dim result As MultiLineLambdaToken = File.MultiLineLambdaTokens(suffixParts)
                                    result.PhysicalLinePos = i
                                    result.LogicalLineTokenCollection = logicalLine.Tokens
                                    result.LogicalLineIndex = logicalLine.Tokens.ContentsCount
                                    logicalLine.AddTokenType(TokenTypes.MULTI_LINE_LAMBDA_TOKEN)
                                    AddTokenToCollection(result, logicalLine)
                                    tokenText = ""
                                    i = i + suffixSplit(0).Length + 6
                                    pos = i
                                End If
                            End If
                        Case Else
                            tokenText = tokenText & c
                    End Select  'Select Case C
                End If

            Next    ' for i

            ' For VS2015 or later, a string still open at the end of the line becomes a multi-line
            ' string. For example, raw text s = "abc followed by three spaces is trimmed to 8
            ' characters, so Mid(raw, 9) adds back the three spaces and Token becomes "abc   "
            ' plus a newline.
            Dim multiLineStringPending As Boolean = False
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2015OrGreater Then
                If inString Then
                    multiLineStringPending = True
                    HasMultiLineString = True
                    Dim rawText As String = If(RawLine Is Nothing, Me.Text, RawLine)
                    Me.Token = tokenText & Mid(rawText, leadingCount + s.Length + 1) & vbNewLine
                End If
            End If

            ' Flushes the last pending token, unless it is an open string carried to the next
            ' line.
            If Not multiLineStringPending Then
                AddToken(tokenText, pos, logicalLine, inAttribute)
            End If

            ' For VS2010 or later, the logical line decides from the next line's raw text whether
            ' the statement continues there; the last line and a line with an open string never
            ' do.
            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                If IsLastLine OrElse multiLineStringPending Then
                    HasImplicitLineContinuation = False
                Else
                    HasImplicitLineContinuation = logicalLine.HasImplicitLineContinuationTo(Me.NextLineText)
                End If
            End If

            ' The logical line is classified now only if nothing carries it into the next physical
            ' line and it is still exactly an UndefinedLine; otherwise the next line's Parse
            ' extends it.
            If Not Me.HasImplicitLineContinuation AndAlso Not multiLineStringPending AndAlso Not logicalLine Is Nothing AndAlso logicalLine.GetType Is GetType(UndefinedLine) Then
                FinishLogicalLine(logicalLine, raiseErrorEvents)
            End If

        Catch ex As Exception
            ' Any failure goes to HandleException; tokens added before the failure stay on the
            ' line.
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' This classifies the UndefinedLine (ClassifyLine) and points the token collection
    ''' at the result. The result is appended to its parent's LogicalLines, or to the file's when
    ''' there is no parent.
    ''' </summary>
    Private Function FinishLogicalLine(ByVal l As LogicalLine, Optional ByVal raiseErrorEvents As Boolean = True) As LogicalLine
        ' The returned classified line becomes the predecessor of the next UndefinedLine when a
        ' colon splits statements. The token collection's Line is set even if classification
        ' returns Nothing, in which case nothing is added to any LogicalLines list.
        FinishLogicalLine = CType(l, UndefinedLine).ClassifyLine(raiseErrorEvents)
        l.Tokens.Line = FinishLogicalLine
        If Not FinishLogicalLine Is Nothing Then
            If FinishLogicalLine.Parent Is Nothing Then
                FinishLogicalLine.File.LogicalLines.Add(FinishLogicalLine)
            Else
                FinishLogicalLine.Parent.LogicalLines.Add(FinishLogicalLine)
            End If
        End If
    End Function

    ''' <summary>
    ''' This decides whether "REM" at index i starts a remark; s is the line from i onward. It
    ''' returns False when i &gt; 0 and the character before REM is not whitespace.
    ''' </summary>
    Private Function IsRemark(ByVal s As String, ByVal chars() As Char, ByVal i As Integer) As Boolean

        ' to qualify for a remark, the "REM " token must:
        '   be the first token in the line
        '   must be at least 4 characters ("REM" + character after it (whitespace or end of line) 
        '   must be followed by whitespace (if more than just "REM")

        If i > 0 AndAlso chars(i - 1) <> " "c AndAlso chars(i - 1) <> vbTab Then
            Return False
        End If

        Dim u As String = UCase(s)

        ' Fewer than three characters cannot be REM. Exactly three must be "REM" itself at the end
        ' of the line. Longer text must have a space or tab after REM, so "Remove" and "REMARK"
        ' return False.
        If s.Length < 3 Then
            Return False
        ElseIf s.Length = 3 Then
            If u = "REM" Then
                Return True
            Else
                Return False
            End If
        End If

        If Left(u, 3) = "REM" Then
            If Mid(u, 4, 1) = " " OrElse Mid(u, 4, 1) = vbTab Then
                Return True
            End If
        End If

        Return False

    End Function

    Private Sub StoreArgumentName(ByVal t As Token)
        If argumentName <> "" Then
            argumentName = Replace(Replace(argumentName, "[", ""), "]", "")
            If IsCSharpReservedWord(argumentName) Then
                argumentName = "@" & argumentName
            End If
            t.ArgumentName = argumentName
            argumentName = ""
        End If
    End Sub

    Private Sub AddTokenToCollection(ByVal t As Token, ByVal logicalLine As LogicalLine)

        ' For VS2012 or later, an Iterator modifier is dropped when Function, Property or a lambda
        ' marker follows. Adding 10 skips the 9 characters of "Iterator " in one-based Mid, so for
        ' "Iterator Function F()" at position 0 the test text is "FUNCTION F()".
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2012OrGreater AndAlso t.Value.ToUpper = "ITERATOR" Then
            Dim testLine As String = Mid(Me.Text.Trim, t.PhysicalLinePos + 10).ToUpper
            If testLine Like "FUNCTION*" OrElse testLine Like "PROPERTY*" OrElse testLine Like "$_MLL*" Then
                Exit Sub
            End If
        End If

        StoreArgumentName(t)

        ' The same token object goes into both this physical line's and the logical line's
        ' collection.
        Me.Tokens.Add(t)
        logicalLine.Tokens.Add(t)

    End Sub

    ''' <summary>
    ''' Empty text and a missing logical line are ignored, which lets callers flush an empty
    ''' tokenText without checking it first.
    ''' </summary>
    Private Sub AddToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If tokenText.Length <> 0 AndAlso Not logicalLine Is Nothing Then

            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater Then
                Dim lineTokens As LineTokenCollection = logicalLine.Tokens
                ' For VS2010 or later, text that follows an identifier reference ending in "." is
                ' appended to that token, so a member access stays one token.
                If lineTokens.ContentsCount > 0 AndAlso lineTokens.Last.IsIdentifierReferenceToken AndAlso lineTokens.Last.Value Like "*." Then
                    lineTokens.Last.Value &= tokenText
                    Exit Sub
                End If
            End If

            ' The UndefinedToken is created at the logical line's next index and then either
            ' wrapped as XML or turned into a specific token type by ClassifyToken.
            Dim t As New UndefinedToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, tokenText, isInAttribute, pos)

            If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
                Select Case tokenType
                    Case XmlTokenType.None
                        ' do nothing
                    Case XmlTokenType.XmlToken
                        ' The XML wrapper takes over the undefined token's collection, index and
                        ' position. tokenType returns to None once the literal has closed, so
                        ' later tokens are classified normally.
                        Dim xml As New XMLToken(t)
                        xml.LogicalLineTokenCollection = t.LogicalLineTokenCollection
                        xml.LogicalLineIndex = t.LogicalLineIndex
                        xml.PhysicalLinePos = pos
                        If Not inXml Then
                            tokenType = XmlTokenType.None
                        Else
                            tokenType = XmlTokenType.XmlToken
                        End If
                        logicalLine.AddTokenType(TokenTypes.XML_TOKEN)
                        AddTokenToCollection(xml, logicalLine)
                        Exit Sub
                    Case XmlTokenType.XmlLineToken
                        ' this is an XMLLineToken that spans lines, and the trailing line is still part of the XMLLineToken
                        Dim xmlLine As New XMLLineToken(t)
                        xmlLine.LogicalLineTokenCollection = t.LogicalLineTokenCollection
                        xmlLine.LogicalLineIndex = t.LogicalLineIndex
                        xmlLine.PhysicalLinePos = pos
                        If Not inXml Then
                            tokenType = XmlTokenType.None
                        End If
                        logicalLine.AddTokenType(TokenTypes.XML_LINE_TOKEN)
                        AddTokenToCollection(xmlLine, logicalLine)
                        Exit Sub
                End Select
            End If

            ' ClassifyToken picks the specific token type; when it returns Nothing, the text adds
            ' no token.
            Dim t2 As Token = t.ClassifyToken
            If Not t2 Is Nothing Then
                SetFirstTokenAfterImplicitLineContinuation(t2)
                AddTokenToCollection(t2, logicalLine)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Flags a token at position 0 of a line whose previous line ended with an implicit
    ''' continuation (VS2010 or later), so later stages know the statement resumed here.
    ''' </summary>
    Private Sub SetFirstTokenAfterImplicitLineContinuation(ByVal t As Token)
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2010OrGreater AndAlso
             t.PhysicalLinePos = 0 AndAlso Not Me.PreviousLine Is Nothing AndAlso Me.PreviousLine.HasImplicitLineContinuation Then
            t.FirstTokenAfterImplicitLineContinuation = True
        End If
    End Sub

    ''' <summary>
    ''' Builds a string token from the unquoted text. It is marked multi-line when it starts at
    ''' position 0 of a line that continues a string left open on the previous line (VS2015 or
    ''' later).
    ''' </summary>
    Private Sub AddStringToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New StringToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, tokenText, isInAttribute, pos)

        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2015OrGreater AndAlso u.PhysicalLinePos = 0 AndAlso
            Not PreviousLine() Is Nothing AndAlso PreviousLine.HasMultiLineString Then
            u.IsMultiLine = True
            ' The C# form was built when the constructor set Value; setting it again rebuilds it
            ' for a multi-line literal.
            u.Value = tokenText
        End If

        logicalLine.AddTokenType(TokenTypes.STRING_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    ''' <summary>
    ''' The hole start and end tokens carry only their position; the tokenText argument is not
    ''' passed to them.
    ''' </summary>
    Private Sub AddXMLHoleStartToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New XMLHoleStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)

        logicalLine.AddTokenType(TokenTypes.XML_HOLE_START_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddXMLHoleEndToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New XMLHoleEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)

        logicalLine.AddTokenType(TokenTypes.XML_HOLE_END_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddAttributeToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New AttributeToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, tokenText, isInAttribute, pos)

        logicalLine.AddTokenType(TokenTypes.ATTRIBUTE_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    ''' <summary>
    ''' Each typed helper creates its token at the logical line's next index, records the token type
    ''' on the logical line, applies the continuation flag and appends the token to both
    ''' collections.
    ''' </summary>
    Private Sub AddArrayEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New ArrayEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.ARRAY_END)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddArrayStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New ArrayStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.ARRAY_START)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddAttributeEndToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New AttributeEndToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.ATTRIBUTE_END_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    ''' <summary>
    ''' Creates the name in "Name:=" inside an attribute as an identifier reference, without the
    ''' continuation flag step.
    ''' </summary>
    Private Sub AddAttributeParameterNameToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New IdentifierReferenceToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, tokenText, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.IDENTIFIER_REFERENCE_TOKEN)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddAttributeStartToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New AttributeStartToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.ATTRIBUTE_START_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddConcatenationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New ConcatenationToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.CONCATENATION)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    Private Sub AddDateToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Dim u As New DateToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, tokenText, isInAttribute, pos)
        logicalLine.AddTokenType(TokenTypes.DATE_TOKEN)
        SetFirstTokenAfterImplicitLineContinuation(u)
        AddTokenToCollection(u, logicalLine)
    End Sub

    ''' <summary>
    ''' A failure while adding the blank token is ignored, so Parse carries on with the empty line.
    ''' </summary>
    Private Sub AddBlankToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        Try
            If logicalLine Is Nothing Then
                Exit Sub
            End If

            Dim u As New BlankToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.BLANK_TOKEN)
            AddTokenToCollection(u, logicalLine)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates the token directly, without ClassifyToken, so a keyword-like name such as the
    ''' ternary "If" stays an identifier reference.
    ''' </summary>
    Private Sub AddIdentifierReferenceToken(ByVal tokenText As String, ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New IdentifierReferenceToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, tokenText, isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.IDENTIFIER_REFERENCE_TOKEN)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)

        End If
    End Sub

    Private Sub AddCommaToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New CommaToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.COMMA)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    Private Sub AddCommentToken(ByVal tokenText As String, ByVal pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New CommentToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, CStr(tokenText), isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.COMMENT_TOKEN)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    ''' <summary>
    ''' Created only for ":=" inside an attribute, right after the parameter name token.
    ''' </summary>
    Private Sub AddColonEqualsToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal inAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New ColonEqualsToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, inAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.COLON_EQUALS)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    Private Sub AddLeftParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal inAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New LeftParenToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, inAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.LEFT_PAREN)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    Private Sub AddRightParenToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New RightParenToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.RIGHT_PAREN)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    Private Sub AddLineContinuationToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New LineContinuationToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.LINE_CONTINUATION)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    Private Sub AddLineSplitToken(ByRef pos As Integer, ByVal logicalLine As LogicalLine, ByVal isInAttribute As Boolean)
        If Not logicalLine Is Nothing Then
            Dim u As New LineSplitToken(logicalLine.Tokens, logicalLine.Tokens.ContentsCount, isInAttribute, pos)
            logicalLine.AddTokenType(TokenTypes.LINE_SPLIT_TOKEN)
            SetFirstTokenAfterImplicitLineContinuation(u)
            AddTokenToCollection(u, logicalLine)
        End If
    End Sub

    ''' <summary>
    ''' Walks this line's tokens in order and adds a logical line each time it differs from the
    ''' previous token's one, so "a = 1 : b = 2" yields two entries. Only consecutive repeats are
    ''' merged. On an exception, whatever was gathered is returned.
    ''' </summary>
    Public ReadOnly Property LogicalLines() As LogicalLineCollection
        Get
            Dim coll As New LogicalLineCollection
            Try
                Dim last As LogicalLine = Nothing
                For Each t As Token In Tokens.Contents
                    Dim logicalLine As LogicalLine = t.LogicalLine
                    If Not last Is logicalLine Then
                        last = logicalLine
                        coll.Add(last)
                    End If
                Next
                LogicalLines = coll
            Catch ex As Exception
                HandleException(ex)
                LogicalLines = coll
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Returns the MllFile of the first logical line on this physical line that has one, or Nothing
    ''' if none does.
    ''' </summary>
    Public Function MllFile() As MllVbFile
        For Each ll As LogicalLine In Me.LogicalLines.Contents
            If Not ll.MllFile Is Nothing Then
                Return ll.MllFile
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds up the target lines of every logical line on this physical line; logical lines with 1
    ''' and 3 target lines give 4.
    ''' </summary>
    Public Function NbrTargetLines() As Integer
        Dim nbr As Integer = 0
        For Each ll As LogicalLine In Me.LogicalLines.Contents
            nbr += ll.TargetLines.ContentsCount
        Next
        Return nbr
    End Function

End Class
