' Rewrites VB XML literals in a file's lines into string-based calls. Each line is scanned
' character by character while tracking strings and ' or REM comments. When IsEmbeddedXml confirms
' that a '<' outside them starts a literal, ConvertXml (or ConvertEmbeddedSelect) writes the
' replacement and scanning resumes after the literal's end. IsEmbeddedXml walks forward across
' lines with a small state machine that balances the root element's tags, follows embedded <%= %>
' expressions and gives up at block-ending lines. The converters quote the XML text, splice
' expressions in with + and push finished output lines into the shared newLines list.
Imports System.Text
Module ModXmlReplace
	''' <summary>
	''' Trimmed, upper-cased lines that end the search for a literal's end; meeting one outside
	''' embedded code means the '&lt;' did not start a literal.
	''' </summary>
	Private StopXmlSearchAtLines As String() = {"END SUB", "END FUNCTION", "END GET", "END SET", "END CLASS", "END STRUCTURE", "END ENUM", "END NAMESPACE", "NEXT", "ELSE"}

	''' <summary>
	''' Rebuilds vbFile.m_Lines with one output line per input line: a converted multi-line literal
	''' pushes its earlier lines into newLines itself, and the outer loop jumps past them. passNbr
	''' only enables the Parse(...) tracking below, from the second pass on.
	''' </summary>
	Public Sub ReplaceXmlInFileWithVbCode(ByVal vbFile As VBFile, ByVal passNbr As Integer)

		Dim newLines As New ArrayList


		' Set while scanning inside the parentheses of an already generated XDocument.Parse or
		' XElement.Parse call; unlike the string and comment flags it carries over from line to
		' line.
		Dim inStrippingLine As Boolean = False
        Dim parenStartIndex As Integer = 0
        Dim parenCount As Integer

		For i As Integer = 0 To vbFile.LinesCount - 1
			Dim charPos As Integer = 0
			Dim newLine As New StringBuilder(vbFile(i).ToString.Length)

			' Runs once per line unless a literal was converted, in which case it restarts on the
			' literal's last line from charPos, with fresh string and comment state.
			Do
				Dim line As String = vbFile(i)
				Dim inString As Boolean = False
				Dim inComment As Boolean = False

				For p As Integer = charPos To line.Length - 1
					If line(p) = """"c AndAlso Not inComment Then
						If inString = False Then
							inString = True
						Else
							Dim nextChar As String = ""
                            If line.Length - 1 >= p + 1 Then nextChar = line(p + 1)
                            ' A doubled quote inside a string is an escaped quote: one is written
                            ' here, the index skips past it, and the second is written at
                            ' WriteNext, so the string stays open.
                            If nextChar = """" Then
                                newLine.Append(line(p))
                                p += 1
                            Else
                                inString = False
                            End If
                        End If
					ElseIf line(p) = "'"c AndAlso Not inString Then
						' A ' outside a string comments out the rest of this line; its characters
						' are still copied, just no longer examined for XML.
						inComment = True
					ElseIf line(p) = "("c AndAlso Not inComment AndAlso Not inString AndAlso passNbr > 1 AndAlso Not inStrippingLine Then
                        ' The position test and the preceding 'e' are cheap filters before the
                        ' Like patterns, which match text ending in ...XDocument.Parse or
                        ' ...XElement.Parse right before this parenthesis.
                        If p > parenStartIndex + 28 AndAlso line(p - 1) = "e"c Then
                            Dim checkStr As String = Left(line, p)
                            If checkStr Like "*System.Xml.Linq.XDocument.Parse" OrElse checkStr Like "*System.Xml.Linq.XElement.Parse" Then
                                parenCount = 1
                                inStrippingLine = True
                            End If
                        End If
					ElseIf line(p) = "("c AndAlso Not inComment AndAlso Not inString AndAlso inStrippingLine = True Then
						' Nested parentheses are counted so the tracked call ends only at its own
						' closing parenthesis, when the count returns to zero.
						parenCount += 1
					ElseIf line(p) = ")"c AndAlso Not inComment AndAlso Not inString AndAlso inStrippingLine = True Then
						parenCount -= 1
						If parenCount = 0 Then
							inStrippingLine = False
						End If

					Else
						' REM starts a comment only as a whole word at its end: followed by '_', a
						' letter or a digit it is part of an identifier, while any other following
						' character, or the end of the line, sets inComment. Only the current
						' character is written here; the rest of the word is copied on later
						' iterations.
						If Not inString AndAlso (line(p) = "R"c OrElse line(p) = "r"c) Then
							Dim nextChar As String = ""
                            If line.Length - 1 >= p + 1 Then nextChar = line(p + 1)
                            If nextChar = "E" OrElse nextChar = "e" Then
                                If line.Length - 1 >= p + 2 AndAlso UCase(CChar(line(p + 2))) = "M" Then
                                    If line.Length - 1 >= p + 3 Then
                                        If line(p + 3) = "_" OrElse Char.IsLetterOrDigit(line(p + 3)) Then
                                            GoTo WriteNext
                                        End If
                                        inComment = True
                                    Else
                                        inComment = True
                                    End If
                                    GoTo WriteNext
                                End If
                            End If
                        End If

						If Not inString AndAlso Not inComment AndAlso line(p) = "<"c Then
							Dim endingLineNbr As Integer
							Dim endingCharPos As Integer
							Dim hasXmlVersion As Boolean
							' IsEmbeddedXml returns where the literal ends (line and character
							' index) and whether it opens with an <?xml ...?> declaration.
							If IsEmbeddedXml(vbFile.m_Lines, i, p, endingLineNbr, endingCharPos, hasXmlVersion) = True Then

								' Mid is 1-based, so this takes the seven characters right before
								' '<'. Inside a tracked Parse call, text like Select <x/> is then
								' written as a plain parenthesized string rather than a second
								' Parse call.
								If inStrippingLine AndAlso p > 6 AndAlso Mid(line, p - 6, 7).ToUpper = "SELECT " Then
									ConvertEmbeddedSelect(vbFile.m_Lines, i, p, endingLineNbr, endingCharPos, hasXmlVersion, newLines, newLine)
								Else
									ConvertXml(vbFile.m_Lines, i, p, endingLineNbr, endingCharPos, hasXmlVersion, newLines, newLine)
								End If

								' Resume just past the literal's last character on its last line;
								' newLine, passed ByRef, already holds the converted text, so the
								' rest of that line is appended after it.
								i = endingLineNbr
								charPos = endingCharPos + 1
								GoTo NextLine

							End If
						End If
					End If
WriteNext:
					newLine.Append(line(p))
				Next
				Exit Do
NextLine:
			Loop
			newLines.Add(newLine.ToString)
		Next

		vbFile.m_Lines = newLines

	End Sub

	''' <summary>
	''' Writes the literal between the given positions as one string expression in parentheses,
	''' using the same quoting, embedded-expression and line-splitting rules as the non-CDATA path
	''' of ConvertXml; hasXmlVersion is not used here.
	''' </summary>
	Private Sub ConvertEmbeddedSelect(ByVal lines As ArrayList, ByVal startingLineNbr As Integer, ByVal startingCharPos As Integer, ByVal endingLineNbr As Integer, ByVal endingCharPos As Integer, ByVal hasXmlVersion As Boolean, ByRef newLines As ArrayList, ByRef newLine As StringBuilder)

        Dim endPos As Integer
		Dim inString As Boolean
        Dim strippedLine As String
        Dim newCharPos As Integer = startingCharPos
        Dim insertCount As Integer = 0

        newLine.Append("(""")

        For i As Integer = startingLineNbr To endingLineNbr
			strippedLine = CStr(lines(i))
			endPos = strippedLine.Length - 1

			If i = endingLineNbr Then
				endPos = endingCharPos
			End If

			' Each continuation line reopens the literal with a quote unless the line break fell
			' inside an embedded expression.
			If i > startingLineNbr AndAlso insertCount = 0 Then newLine.Append("""")

			Dim isStartOfLine As Boolean = True
			' We are beginning at a non-zero position within the line.
            For j As Integer = newCharPos To endPos
                Dim c As Char = strippedLine(j)

                ' Leading spaces and tabs on each line are dropped; from the first other character
                ' on, everything up to endPos is copied.
                If Not (c = " "c OrElse CStr(c) = vbTab) OrElse Not isStartOfLine Then
                    isStartOfLine = False

                    Dim prevChar As String = ""
                    Dim nextChar As String = ""
                    Dim next2Char As String = ""
                    If j > 0 Then prevChar = strippedLine(j - 1)
                    If strippedLine.Length - 1 >= j + 1 Then nextChar = strippedLine(j + 1)
                    If strippedLine.Length - 1 >= j + 2 Then next2Char = strippedLine(j + 2)

                    ' Outside expressions each quote is written here and again after the Select,
                    ' so one quote in the XML becomes two in the VB literal; inside an expression
                    ' quotes are copied once and keep their meaning as code.
                    If c = """"c AndAlso insertCount = 0 Then newLine.Append(c)

                    Select Case c
                        Case """"c
                            If inString = False Then
                                inString = True
                            Else
                                If nextChar = """" Then
                                    newLine.Append(c)
                                    newLine.Append(c)
                                    j += 1
                                Else
                                    inString = False
                                End If
                            End If
                        Case "<"c
                            ' <%= closes the literal and appends a plus so the expression's code
                            ' follows as is. If the builder holds only the quote that reopened a
                            ' continuation line, it is discarded so no empty literal is left.
                            If Not inString AndAlso nextChar = "%" AndAlso next2Char = "=" Then
                                If newLine.ToString = """" Then
                                    newLine = New StringBuilder
                                Else
                                    newLine.Append(""" + ")
                                End If
                                insertCount += 1
                                j += 2
                                Continue For
                            End If
                        Case "%"c
                            ' %> ends the expression and reopens the literal, except when the '>'
                            ' is at endPos, the literal's last character, where nothing follows to
                            ' quote.
                            If Not inString AndAlso nextChar = ">" AndAlso insertCount > 0 Then
                                insertCount -= 1
                                If j <> endPos - 1 Then
                                    newLine.Append(" + """)
                                End If
                                j += 1
                                Continue For
                            End If
                        Case Else

                    End Select
                    newLine.Append(c)
                End If
            Next
            ' Close the line's literal unless an expression is still open or the line ends in %>;
            ' if the builder already ends in a quote, that quote is removed instead of adding
            ' another.
            If insertCount = 0 AndAlso Not strippedLine Like "*%>" Then
                If newLine.Chars(newLine.Length - 1) = """"c Then
                    newLine.Remove(newLine.Length - 1, 1)
                Else
                    newLine.Append("""")
                End If
            End If


            ' Add a line of code for everything except the last line.
            If i < endingLineNbr Then
                ' Lines are joined with & _ only between literal pieces; when the break falls
                ' inside an expression, the expression's own text simply continues on the next
                ' line.
                If insertCount = 0 Then newLine.Append(" & _")
                newLines.Add(newLine.ToString)
                newLine = New StringBuilder(100)
            End If
            newCharPos = 0
        Next

        newLine.Append(")")
        Return

    End Sub


	''' <summary>
	''' A CDATA section becomes a CreateCDataSection call on a new XmlDocument. Any other literal
	''' becomes XDocument.Parse when it has an &lt;?xml ...?&gt; declaration, or XElement.Parse
	''' otherwise, over a quoted copy of the XML text. endingCharPos is ByRef so the CDATA path can
	''' move it back one character.
	''' </summary>
	Private Sub ConvertXml(ByVal lines As ArrayList, ByVal startingLineNbr As Integer, ByVal startingCharPos As Integer, ByVal endingLineNbr As Integer, ByRef endingCharPos As Integer, ByVal hasXmlVersion As Boolean, ByRef newLines As ArrayList, ByRef newLine As StringBuilder)

        Dim endPos As Integer
        Dim inString As Boolean
        Dim strippedLine As String
        Dim newCharPos As Integer
        Dim insertCount As Integer

        Dim line As String = Mid(CStr(lines(startingLineNbr)), startingCharPos + 1)

        ' Example: for x = <![CDATA[a"b]]> the '<' is at index 4 and endingCharPos arrives as 19.
        ' The text after <![CDATA[ is a"b]]>, doubled to a""b]]>, and cut at ]]> to give (new
        ' System.Xml.XmlDocument()).CreateCDataSection("a""b"); endingCharPos then drops to 18,
        ' the index of '>'.
        If line.Length >= 9 AndAlso Left(line, 9) = "<![CDATA[" Then
            newLine.Append("(new System.Xml.XmlDocument()).CreateCDataSection(""")

            ' this looks at lines from the startingLine to the endingLine in the line collection.
            For i As Integer = startingLineNbr To endingLineNbr
                strippedLine = CStr(lines(i))

                If i = startingLineNbr Then
                    If line.Length > 9 Then
                        strippedLine = Mid(line, 10)
                    Else
                        strippedLine = ""
                    End If
                ElseIf i = endingLineNbr Then
                    ' Left keeps characters 0 to endingCharPos - 1, which on this line still
                    ' include the whole ]]>, so the search below finds it.
                    strippedLine = Left(strippedLine, endingCharPos)
                End If

                strippedLine = Replace(strippedLine, """", """""")


                ' For projects below VisualStudioVersion 6, each line becomes its own quoted piece
                ' joined by & vbCrLf & _; otherwise the lines are written without added quotes, so
                ' one literal spans them.
                If CurrentProject IsNot Nothing AndAlso CurrentProject.VisualStudioVersion < 6 Then
                    If i > startingLineNbr Then strippedLine = """" & strippedLine
                    If i < endingLineNbr Then strippedLine &= """ & vbCrLf & _"
                End If

                If i = endingLineNbr Then
                    Dim cdataEndPos As Integer = InStr(strippedLine, "]]>")
                    If cdataEndPos > 0 Then
                        strippedLine = Left(strippedLine, cdataEndPos - 1) & """)"
                    End If

                    newLine.Append(strippedLine)
                    ' IsEmbeddedXml set endingCharPos one past the '>' of ]]>; stepping back to
                    ' the '>' itself is needed because the caller resumes at endingCharPos + 1.
                    endingCharPos = endingCharPos - 1

                    Return
                End If
                newLine.Append(strippedLine)

                newLines.Add(newLine.ToString)
                newLine = New StringBuilder(100)
            Next

            Return

        End If

        ' Example: y = <a><%= x %></a> becomes y = System.Xml.Linq.XElement.Parse("<a>" +  x  +
        ' "</a>"): the literal closes before <%=, the expression text is copied as is, and a new
        ' literal opens after %>.
        If hasXmlVersion Then
            newLine.Append("System.Xml.Linq.XDocument.Parse(""")
        Else
            newLine.Append("System.Xml.Linq.XElement.Parse(""")
        End If


        newCharPos = startingCharPos
        inString = False
        insertCount = 0
        ' this looks at lines from the startingLine to the endingLine in the line collection.
        For i As Integer = startingLineNbr To endingLineNbr
            strippedLine = CStr(lines(i))
            endPos = strippedLine.Length - 1
            If i = endingLineNbr Then endPos = endingCharPos
            If i > startingLineNbr AndAlso insertCount = 0 Then newLine.Append("""")

            Dim isStartOfLine As Boolean = True
            ' We are beginning at a non-zero position within the line.
            For j As Integer = newCharPos To endPos
                Dim c As Char = strippedLine(j)

                If Not (c = " "c OrElse CStr(c) = vbTab) OrElse Not isStartOfLine Then
                    isStartOfLine = False

                    Dim prevChar As String = ""
                    Dim nextChar As String = ""
                    Dim next2Char As String = ""
                    If j > 0 Then prevChar = strippedLine(j - 1)
                    If strippedLine.Length - 1 >= j + 1 Then nextChar = strippedLine(j + 1)
                    If strippedLine.Length - 1 >= j + 2 Then next2Char = strippedLine(j + 2)

                    If c = """"c AndAlso insertCount = 0 Then newLine.Append(c)

                    Select Case c
                        Case """"c
                            If inString = False Then
                                inString = True
                            Else
                                If nextChar = """" Then
                                    newLine.Append(c)
                                    newLine.Append(c)
                                    j += 1
                                Else
                                    inString = False
                                End If
                            End If
                        Case "<"c
                            If Not inString AndAlso nextChar = "%" AndAlso next2Char = "=" Then
                                If newLine.ToString = """" Then
                                    newLine = New StringBuilder
                                Else
                                    newLine.Append(""" + ")
                                End If
                                insertCount += 1
                                j += 2
                                Continue For
                            End If
                        Case "%"c
                            If Not inString AndAlso nextChar = ">" AndAlso insertCount > 0 Then
                                insertCount -= 1
                                If j <> endPos - 1 Then
                                    newLine.Append(" + """)
                                End If
                                j += 1
                                Continue For
                            End If
                        Case Else

                    End Select
                    newLine.Append(c)
                End If
            Next
            If insertCount = 0 AndAlso Not strippedLine Like "*%>" Then
                If newLine.Chars(newLine.Length - 1) = """"c Then
                    newLine.Remove(newLine.Length - 1, 1)
                Else
                    newLine.Append("""")
                End If
            End If


            ' Add a line of code for everything except the last line.
            If i < endingLineNbr Then
                If insertCount = 0 Then newLine.Append(" & _")
                newLines.Add(newLine.ToString)
                newLine = New StringBuilder(100)
            End If
            newCharPos = 0
        Next

        newLine.Append(")")
        Return

    End Sub


	''' <summary>
	''' Decides whether the '&lt;' at charPos starts an XML literal and, if so, returns its end
	''' through endingLineNbr and endingCharPos. Only tags named like the root element are counted,
	''' so nested elements with other names do not affect the depth.
	''' </summary>
	Private Function IsEmbeddedXml(ByVal lines As ArrayList, ByVal lineNbr As Integer, ByVal charPos As Integer, ByRef endingLineNbr As Integer, ByRef endingCharPos As Integer, ByRef hasXmlVersion As Boolean) As Boolean
		hasXmlVersion = False

		Dim line As String = CStr(lines(lineNbr))

		' A '<' right after '.' is never taken as a literal start.
		If charPos >= 1 AndAlso line(charPos - 1) = "." Then Return False

		' Character after the "<" character
		Dim ch1 As Char
		If line.Length - 1 >= charPos + 1 Then ch1 = line(charPos + 1)

		' Character 2 after the "<" character
		Dim ch2 As Char
		If line.Length - 1 >= charPos + 2 Then ch2 = line(charPos + 2)

		Dim openingNodeName As String = ""
		Dim foundRoot As Boolean = False
		Dim xmlVersionNodeClosed As Boolean = False
		Dim possibleXmlVersionNode As Boolean = True
		Dim nodeName As String = ""
		Dim closingNodeName As String = ""
		Dim inClosingNode As Boolean = False
		Dim inOpeningNode As Boolean = False
		Dim openNodeCount As Integer = 0

		Dim inEmbeddedVb As Integer = 0
		Dim inCDATA As Boolean = False

		' For CDATA the end is the first ]]> found from this line on, and endingCharPos is set one
		' past its '>'.
		If ch1 = "!"c And ch2 = "["c AndAlso line.Length >= charPos + 9 AndAlso Mid(line, charPos + 1, 9) = "<![CDATA[" Then
			For j As Integer = lineNbr To lines.Count - 1
				line = CStr(lines(j))
				Dim endPos As Integer = InStr(line, "]]>")
				If endPos > 0 Then
					endingCharPos = endPos + 2
					endingLineNbr = j
                    Return True
				End If
			Next
		End If

		' An identifier read from the line's second character rules out a literal if '(' follows
		' it. If a '>' that ends the line follows it, the literal is ruled out unless the next
		' line starts with '<'.
		If line.Length > 1 Then
			Dim name As String = IdentifierStartingAt(Mid(line, 2)).Length
			If name > 0 Then
				Dim ch As String = Mid(line, name + 2, 1)
				If ch = "(" Then
					Return False 'takes care of "<" and ">" as comparison operators on consecutive lines.
				ElseIf ch = ">" Then
					ch = Mid(line, name + 3, 1)
					If ch = "" Then
						If lineNbr + 1 < lines.Count Then ch = Mid(CStr(lines(lineNbr + 1)), 1, 1)
						If ch <> "<" Then Return False 'takes care of "<" and ">" as comparison operators on consecutive lines.
					End If
				End If

			End If
		End If


		' This IF block finds or rules out the existence of the XML Version node.


		If ch1 = "?"c Then
			foundRoot = True
			hasXmlVersion = True
			possibleXmlVersionNode = False
		Else
            If Char.IsLetter(ch1) OrElse (ch1 = "<"c AndAlso ch2 = "%"c) Then
            Else
                Return False
            End If
        End If

        ' While possibleXmlVersionNode is set, characters build the root name in nodeName.
        ' openNodeCount counts open elements bearing that name, and inEmbeddedVb counts open <%=
        ' %> expressions, during which tags are ignored. The scan starts one past '<' and at index
        ' 0 on later lines.
        Dim charIndex As Integer = charPos + 1
        For i As Integer = lineNbr To lines.Count - 1
            line = CStr(lines(i))
            Dim location As String = line.Trim.ToUpper
            If inEmbeddedVb = 0 Then
                ' A block-ending line outside embedded code means no literal; the whole trimmed
                ' line must equal the entry.
                For Each item As String In StopXmlSearchAtLines
                    If item = location Then Return False
                Next
            End If

            Dim insideAString As Boolean = False


            For k As Integer = charIndex To line.Length - 1
                Dim c As Char = line(k)
                ch1 = Nothing
                ch2 = Nothing

                Dim prevChar As Char = Nothing
                If k > 0 Then prevChar = line(k - 1)
                If line.Length - 1 >= k + 1 Then ch1 = line(k + 1)
                If line.Length - 1 >= k + 2 Then ch2 = line(k + 2)

                ' Quote tracking keeps '<', '>' and '/' inside quoted attribute values from being
                ' read as markup; doubled quotes are skipped and the flag resets on each line.
                If c = """"c Then
                    If Not insideAString Then
                        insideAString = True
                    Else
                        If ch1 = """" Then
                            k = k + 1
                            Continue For
                        Else
                            insideAString = False
                        End If
                    End If
                End If

                If Not insideAString Then
                    Select Case c
                        Case "<"c
                            ' After the declaration's ?>, the next '<' starts the root element, so
                            ' root-name reading begins again.
                            If xmlVersionNodeClosed Then
                                possibleXmlVersionNode = True
                                xmlVersionNodeClosed = False
                                If ch1 = "<" And ch2 = "%" Then
                                    inEmbeddedVb += 1
                                End If
                            ElseIf ch1 = "%" AndAlso ch2 = "="c Then
                                inEmbeddedVb += 1
                                inCDATA = True
                            ElseIf inEmbeddedVb = 0 AndAlso ch1 <> "/"c Then
                                inOpeningNode = True
                                openingNodeName = ""
                            End If
                        ' A space or '>' ends a tag name: the first one fixes the root name,
                        ' rejecting invalid names, and opens one level; later opening tags add a
                        ' level only if their name equals the root name.
                        Case " "c
                            If inEmbeddedVb = 0 Then
                                If possibleXmlVersionNode Then
                                    possibleXmlVersionNode = False
                                    If Not IsValidNodeName(nodeName) Then
                                        Return False
                                    End If
                                    openNodeCount += 1
                                ElseIf inOpeningNode Then
                                    inOpeningNode = False
                                    If openingNodeName = nodeName Then
                                        openNodeCount += 1
                                    End If
                                End If
                            End If
                        Case ">"c
                            If inEmbeddedVb = 0 Then
                                If possibleXmlVersionNode Then
                                    possibleXmlVersionNode = False
                                    If Not IsValidNodeName(nodeName) AndAlso Not inCDATA Then
                                        Return False
                                    End If
                                    openNodeCount += 1
                                ElseIf inOpeningNode Then
                                    inOpeningNode = False
                                    If openingNodeName.ToUpper = nodeName.ToUpper Then
                                        openNodeCount += 1
                                    End If
                                ElseIf inClosingNode Then
                                    inClosingNode = False

                                    ' A closing tag with the root name closes a level, and
                                    ' reaching zero marks the end. Example: <a><a></a></a> counts
                                    ' 1, 2, 1, 0, ending at the last '>'.
                                    If closingNodeName.ToUpper = nodeName.ToUpper Then
                                        openNodeCount -= 1
                                        If openNodeCount = 0 Then
                                            endingCharPos = k
                                            endingLineNbr = i
                                            Return True
                                        End If
                                    End If
                                ElseIf foundRoot AndAlso prevChar = "?"c Then
                                    foundRoot = False
                                    xmlVersionNodeClosed = True
                                ElseIf openNodeCount = 1 AndAlso prevChar = "/"c Then
                                    If NextSignificantChar(lines, i, k) <> "<" Then
                                        endingCharPos = k
                                        endingLineNbr = i
                                        Return True
                                    End If
                                End If
                            End If
                        Case "/"c
                            If inEmbeddedVb = 0 Then
                                ' A '/>' right after the root name, as in <a/>, ends the literal
                                ' with endingCharPos on the '>'.
                                If possibleXmlVersionNode AndAlso ch1 = ">"c Then
                                    If Not IsValidNodeName(nodeName) Then
                                        Return False
                                    End If
                                    possibleXmlVersionNode = False
                                    endingCharPos = k + 1
                                    endingLineNbr = i
                                    Return True
                                ElseIf prevChar = "<"c Then
                                    inClosingNode = True
                                    closingNodeName = ""
                                End If
                            End If
                        Case "%"c
                            If ch1 = ">"c AndAlso inEmbeddedVb > 0 Then
                                inEmbeddedVb -= 1
                            End If

                        Case Else
                            If inEmbeddedVb = 0 AndAlso possibleXmlVersionNode Then
                                nodeName &= c
                            ElseIf inEmbeddedVb = 0 AndAlso inClosingNode Then
                                closingNodeName &= c
                            ElseIf inEmbeddedVb = 0 AndAlso inOpeningNode Then
                                openingNodeName &= c
                            End If
                    End Select

                End If

            Next
            charIndex = 0
        Next
        ' Reached only when the lines run out before the literal's end is found.
        ShouldntGetHere()

        Return False
    End Function

	''' <summary>
	''' Returns the first character left by StripWhitespace in the rest of line i after index j, or
	''' else in the first following line that has one; returns an empty string at the end of the
	''' lines.
	''' </summary>
	Private Function NextSignificantChar(ByVal lines As ArrayList, ByVal i As Integer, ByVal j As Integer) As String
		Dim line As String = CStr(lines(i))

		If j < line.Length - 1 Then
			' Mid is 1-based, so j + 2 starts at index j + 1, the character after the '>'.
			Dim temp As String = Mid(line, j + 2)
			temp = StripWhitespace(temp)
			If temp.Length > 0 Then
				Return temp(0)
			End If
		End If

		Do
			If i >= lines.Count - 1 Then Return ""
			i += 1
			line = StripWhitespace(CStr(lines(i)))
		Loop While line.Length <= 0

		Return line(0)

	End Function

	''' <summary>
	''' Accepts a tag name made only of letters, digits, '_', '.', '-' and ':', not starting with a
	''' digit, not ending with ':', containing no '(' and not empty after trimming.
	''' </summary>
	Private Function IsValidNodeName(ByVal name As String) As Boolean
		name = name.Trim

		' This one dotted name is rejected even though its characters would pass the checks below.
		If name = "Windows.Foundation.Metadata.WebHostHidden" Then Return False
		If name.Length = 0 Then Return False
		If Right(name, 1) = ":" Then Return False
		If InStr(name, "(") > 0 Then Return False
        If Char.IsDigit(Left(name, 1)) Then Return False

        For Each c As Char In name.ToCharArray
            If Char.IsLetterOrDigit(c) = False AndAlso c <> "_"c AndAlso c <> "."c AndAlso c <> "-"c AndAlso c <> ":"c Then
                Return False
            End If
        Next
        Return True
    End Function

End Module
