' Helpers that build and inspect C# source text: default-value expressions for type names, casts,
' identifier and literal tests, dotted-name splitting, bracket matching and quote-aware search and
' replace. The FindMatching methods use 0-based indexes and return -1 when nothing matches, while
' the SearchTargetLineFor overloads and TargetLineReplace use 1-based positions with 0 for no
' match. RemoveRedundantParenthesis builds on FindMatchingRightParen, TargetLineReplace builds on
' the SearchTargetLineFor overloads, and CastTo builds on the literal tests and
' IsWhollyParenthesized. Many methods catch their own exceptions, pass them to HandleException and
' return a neutral value. GetMember keeps a per-type cache in the shared members table, and
' DefaultValueForType and HandleException both read CurrentProject.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Reflection

Partial Public Module ModMain

  ''' <summary>
  ''' vbFile is used only to shorten the Size default, and type is not read here; a null typeName or
  ''' any exception yields "null".
  ''' </summary>
  Public Function DefaultValueForType(typeName As String, Optional vbFile As VBFile = Nothing, Optional type As IIdentifierDefinition = Nothing) As String
    Try
      If typeName Is Nothing Then Return "null"
      Dim upperTypeName As String = typeName.ToUpper
      ' For VS2005-or-later projects, any type outside this primitive list whose name has no
      ' backtick becomes "default(T)" with the caller's casing kept, so "Point" gives
      ' "default(Point)". Listed primitives and backtick names fall through to the literal table
      ' below.
      If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
        Select Case upperTypeName
          Case "STRING", "BYTE", "INT", "LONG", "DECIMAL", "DOUBLE", "FLOAT", "SINGLE", _
             "INT32", "INT16", "INT64", "SHORT", "INTEGER", "CHAR", "UINT", "UINT16", _
             "UINT32", "UINT64", "OBJECT", "BOOL"
          Case Else
            If typeName.Contains("`") Then Exit Select
            Return "default(" & typeName & ")"
        End Select
      End If
      ' Matching is case-insensitive because the name was upper-cased. "BOOL" has no case of its
      ' own here, so it gives "false" only when it equals TargetBooleanType in upper case, and
      ' "null" otherwise. Any unlisted type, including reference types, gives "null".
      Select Case upperTypeName
        Case TargetBooleanType.ToUpper : Return "false"
        Case "BYTE" : Return "0"
        Case "INT" : Return "0"
        Case "SHORT" : Return "0"
        Case "LONG" : Return "0"
        Case "FLOAT", "SINGLE" : Return "0"
        Case "DECIMAL" : Return "0"
        Case "DOUBLE" : Return "0"
        Case "INT16" : Return "0"
        Case "INT32", "UINT" : Return "0"
        Case "INT64" : Return "0"
        Case "UINT16", "USHORT" : Return "0"
        Case "UINT32" : Return "0"
        Case "ULONG" : Return "0"
        Case "UINT64" : Return "0"
        Case "INTEGER" : Return "0"
        Case "CHAR" : Return "'\0'"
        Case "STRING" : Return """"""
        Case "SIZEF" : Return "new System.Drawing.SizeF(0.0f, 0.0f)"
        Case "VOID" : Return ""
        Case "DATETIME", "SYSTEM.DATETIME"
          If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater() Then
            Return "default(" & typeName & ")"
          Else
            ' Projects older than VS2005 get a runtime conversion of the VB date literal text in
            ' place of default(DateTime).
            Return "System.Convert.ToDateTime(""#01/01/0001 12:00:00 AM#"")"
          End If
        Case "TIMESPAN" : Return "new TimeSpan()"
        Case "SYSTEM.TIMESPAN" : Return "new System.TimeSpan()"
        Case "SYSTEM.DRAWING.POINT" : Return "new System.Drawing.Point()"
        Case "REGEXOPTIONS" : Return "RegexOptions.None"
        Case "SYSTEM.DRAWING.SIZE"
          Dim defaultString As String = "System.Drawing.Size.Empty"
          If vbFile IsNot Nothing Then defaultString = vbFile.RemoveUnnecessaryQualifiers(defaultString)
          Return defaultString
        Case "COLOR", "SYSTEM.DRAWING.COLOR" : Return "System.Drawing.Color.FromArgb(0)"
        Case "DEVICEINFORMATION" : Return "new DeviceInformation()"
        Case "DIALOGRESULT" : Return "DialogResult.None"
        Case "INTPTR" : Return "(IntPtr) 0"
        Case Else : Return "null"
      End Select
    Catch ex As Exception
      HandleException(ex)
      Return "null"
    End Try
  End Function

  ''' <summary>
  ''' Repeatedly collapses a doubled pair such as "f((a+b))" into "f(a+b)". Parentheses inside
  ''' double-quoted literals, and a "(" that directly follows a single quote, are left alone. A line
  ''' with no "(" comes back unchanged.
  ''' </summary>
  Public Function RemoveRedundantParenthesis(line As String) As String
    Try
      If InStr(line, "(") = 0 Then Return line
      RemoveRedundantParenthesis = line
      While True
        Dim lastChar As Char = " "c
        Dim inLiteral As Boolean = False
        For index As Integer = 0 To RemoveRedundantParenthesis.Length - 1
          Dim c As Char = RemoveRedundantParenthesis.Chars(index)
          If c = "("c AndAlso Not inLiteral AndAlso lastChar <> "'"c Then
            Dim rightParen As Integer = FindMatchingRightParen(RemoveRedundantParenthesis, index)
            ' An unmatched "(" stops all further work, and the line is returned as it stands at
            ' that point.
            If rightParen = -1 Then Return RemoveRedundantParenthesis
            ' The pair is redundant only when the inner "(" opens directly after the outer one and
            ' closes directly before the outer ")". In "f((a+b))", index 1 matches 7, index 2
            ' matches 6, and 6 = 7 - 1.
            If RemoveRedundantParenthesis.Chars(index + 1) = "("c AndAlso RemoveRedundantParenthesis.Chars(rightParen - 1) = ")"c AndAlso FindMatchingRightParen(RemoveRedundantParenthesis, index + 1) = rightParen - 1 Then
              ' The splice keeps the outer "(" and the inner ")" and drops the other two. For
              ' "f((a+b))" with index 1 and rightParen 7, this is Left 2 "f(", then Mid from 4 for
              ' 4 chars "a+b)", then Right 0 chars, giving "f(a+b)".
              RemoveRedundantParenthesis = Left(RemoveRedundantParenthesis, index + 1) & Mid(RemoveRedundantParenthesis, index + 3, rightParen - index - 2) & Right(RemoveRedundantParenthesis, RemoveRedundantParenthesis.Length - rightParen - 1)
              ' The string just changed, so scanning restarts from the beginning with literal
              ' state reset. This also catches triple nesting on later passes.
              Continue While
            End If
          End If
          ' A double quote toggles literal state unless a backslash comes directly before it.
          If c = """"c AndAlso lastChar <> "\"c Then
            If Not inLiteral Then inLiteral = True Else inLiteral = False
          End If
          lastChar = c
        Next
        Exit While
      End While
    Catch ex As Exception
      HandleException(ex)
      Return line
    End Try
  End Function

  ''' <summary>
  ''' pos must be the index of the opening "(". Scanning starts after it, so the result is the
  ''' 0-based index of the ")" that brings the depth to -1, or -1 when there is none. Parentheses
  ''' inside double-quoted literals are not counted.
  ''' </summary>
  Public Function FindMatchingRightParen(s As String, pos As Integer) As Integer
    Try
      Dim parenCount As Integer = 0
      Dim lastChar As Char = " "c
      Dim twoLastChar As Char = " "c
      Dim inString As Boolean = False
      For index As Integer = pos + 1 To s.Length - 1
        Dim c As Char = s.Chars(index)
        If Not inString Then
          If c = "("c Then parenCount += 1
          If c = ")"c Then
            parenCount -= 1
            If parenCount = -1 Then Return index
          End If
        End If
        If c = """"c Then
          ' A quote after one backslash is escaped and does not toggle, but a quote after two
          ' backslashes ends the literal, because the backslash itself was escaped.
          If lastChar <> "\"c OrElse lastChar = "\"c AndAlso twoLastChar = "\"c Then
            If Not inString Then inString = True Else inString = False
          End If
        End If
        twoLastChar = lastChar
        lastChar = c
      Next
      Return -1
    Catch ex As Exception
      HandleException(ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Works like FindMatchingRightParen for "&lt;" and "&gt;", with a single-backslash escape check.
  ''' "A&lt;B&lt;C&gt;&gt;" from index 1 returns 6.
  ''' </summary>
  Public Function FindMatchingGreaterThan(s As String, pos As Integer) As Integer
    Try
      Dim gtCount As Integer = 0
      Dim lastChar As Char = " "c
      Dim inDoubleQuote As Boolean = False
      For index As Integer = pos + 1 To s.Length - 1
        Dim c As Char = s.Chars(index)
        If Not inDoubleQuote Then
          If c = "<"c Then gtCount += 1
          If c = ">"c Then
            gtCount -= 1
            If gtCount = -1 Then Return index
          End If
        End If
        If CStr(c) = """" AndAlso lastChar <> "\"c Then
          If Not inDoubleQuote Then inDoubleQuote = True Else inDoubleQuote = False
        End If
        lastChar = c
      Next
      Return -1
    Catch ex As Exception
      HandleException(ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Scans leftward from pos - 1, so s.Chars(pos) itself is not examined. A ")" lowers the count
  ''' and a "(" raises it; the "(" that reaches 1 is returned. In "a(b(c)d)" with pos 7, the ")" at
  ''' 5 goes to -1, the "(" at 3 goes back to 0, and the "(" at 1 is returned.
  ''' </summary>
  Public Function FindMatchingLeftParen(s As String, pos As Integer) As Integer
    Try
      Dim parenCount As Integer = 0
      Dim lastChar As Char = " "c
      Dim inLiteral As Boolean = False
      For index As Integer = pos - 1 To 0 Step -1
        Dim c As Char = s.Chars(index)
        If Not inLiteral Then
          If c = "("c Then
            parenCount += 1
            If parenCount = 1 Then Return index
          End If
          If c = ")"c Then parenCount -= 1
        End If
        If c = """"c AndAlso lastChar <> "\"c Then
          If Not inLiteral Then
            inLiteral = True
          Else
            inLiteral = False
          End If
        End If
        lastChar = c
      Next
      Return -1
    Catch ex As Exception
      HandleException(ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Works like FindMatchingLeftParen for square brackets. When no bracket is found, it calls
  ''' ShouldntGetHere before returning -1, unlike the other matchers.
  ''' </summary>
  Public Function FindMatchingLeftBracket(s As String, pos As Integer) As Integer
    Try
      Dim lastChar As Char = " "c
      Dim inLiteral As Boolean = False
      Dim bracketCount As Integer = 0
      For index As Integer = pos - 1 To 0 Step -1
        Dim c As Char = s.Chars(index)
        If Not inLiteral Then
          If c = "["c Then
            bracketCount += 1
            If bracketCount = 1 Then Return index
          End If
          If CStr(c) = "]" Then bracketCount -= 1
        End If
        If c = """"c AndAlso lastChar <> "\"c Then
          If Not inLiteral Then inLiteral = True Else inLiteral = False
        End If
        lastChar = c
      Next
      ShouldntGetHere()
      Return -1
    Catch ex As Exception
      HandleException(ex)
      Return -1
    End Try
  End Function

  ''' <summary>
  ''' Works like FindMatchingRightParen for square brackets, starting after the "[" at pos and
  ''' ignoring brackets inside double-quoted literals.
  ''' </summary>
  Public Function FindMatchingRightBracket(s As String, pos As Integer) As Integer
    Try
      Dim lastChar As Char = " "c
      Dim inLiteral As Boolean = False
      Dim bracketCount As Integer = 0
      For index As Integer = pos + 1 To s.Length - 1
        Dim c As Char = s.Chars(index)
        If Not inLiteral Then
          If c = "["c Then bracketCount += 1
          If CStr(c) = "]" Then
            bracketCount -= 1
            If bracketCount = -1 Then Return index
          End If
        End If
        If c = """"c AndAlso lastChar <> "\"c Then
          If Not inLiteral Then inLiteral = True Else inLiteral = False
        End If
        lastChar = c
      Next
      Return -1
    Catch ex As Exception
      HandleException(ex)
      Return -1
    End Try
  End Function

  Public Function IsTypeCharacter(ch As Char) As Boolean
    Return (TypeChars.IndexOf(ch) > -1)
  End Function

  ''' <summary>
  ''' Maps a VB type-suffix character to its VB type name, so "%" gives "Integer" and "$" gives
  ''' "String". Any other input, including a longer string, gives "".
  ''' </summary>
  Public Function GetTypeFromCharacter(ch As String) As String
    Select Case ch
      Case "%"
        Return "Integer"
      Case "&"
        Return "Long"
      Case "@"
        Return "Decimal"
      Case "!"
        Return "Single"
      Case "#"
        Return "Double"
      Case "$"
        Return "String"
      Case Else
        Return ""
    End Select
  End Function

  ''' <summary>
  ''' Collects the 1-based positions of every match. After each hit, the search resumes one
  ''' character past the start of that hit, and total converts relative positions back to the
  ''' original line. For "a,b,c" and ",", the hits are 2, then 2 in "b,c" (total 2), giving [2, 4].
  ''' </summary>
  Public Function AllTargetLineMatchesFor(line As String, searchString As String) As ArrayList
    Dim matches As New ArrayList
    Dim contextString As String = line
    Dim pos As Integer
    Dim total As Integer = 0
    While True
      pos = ModCommon.SearchTargetLineFor(contextString, searchString)
      If pos = 0 Then Exit While
      matches.Add(pos + total)
      contextString = Mid(contextString, pos + 1)
      total += pos
    End While
    Return matches
  End Function

  Public Function SearchTargetLineFor(line As String, searchString As String) As Integer
    Return ModCommon.SearchTargetLineFor(line, searchString)
  End Function

  ''' <summary>
  ''' Searches from a 1-based startingPosition and maps the hit back to the full line. A hit at 3 in
  ''' the tail starting at 5 is position 7. A start past the end gives 0.
  ''' </summary>
  Public Function SearchTargetLineFor(line As String, searchString As String, startingPosition As Integer) As Integer
    If startingPosition > line.Length Then Return 0
    Dim pos As Integer = ModCommon.SearchTargetLineFor(Mid(line, startingPosition), searchString)
    If pos = 0 Then Return 0
    Return pos + startingPosition - 1
  End Function

  ''' <summary>
  ''' Limits the search to the inclusive window from startingPosition to endingPosition. A match has
  ''' to lie wholly inside the window to be found.
  ''' </summary>
  Public Function SearchTargetLineFor(line As String, searchString As String, startingPosition As Integer, endingPosition As Integer) As Integer
    Dim pos As Integer = ModCommon.SearchTargetLineFor(Mid(line, startingPosition, endingPosition - startingPosition + 1), searchString)
    If pos = 0 Then Return 0
    Return pos + startingPosition - 1
  End Function

  ''' <summary>
  ''' Returns the 1-based start of the rightmost occurrence of searchString outside double-quoted
  ''' literals, or 0. A literal is recognised by scanning right to left and toggling on each
  ''' unescaped quote.
  ''' </summary>
  Public Function SearchTargetLineBackwordsFor(line As String, searchString As String) As Integer
    Try
      If InStr(line, searchString) = 0 Then Return 0
      If searchString = "" Then Return 0
      If searchString Is Nothing Then Return 0
      Dim c As Char
      Dim lastChar As Char = " "c
      Dim inString As Boolean = False
      Dim lastSearchChar As Char = Right(searchString, 1).Chars(0)
      For index As Integer = line.Length - 1 To 0 Step -1
        c = line.Chars(index)
        If index > 0 Then lastChar = line.Chars(index - 1) Else lastChar = " "c
        ' A candidate is tested only where the current character equals the last character of
        ' searchString. Its 1-based start is index - length + 2. For "a+b+c" and "+", the "+" at
        ' index 3 gives position 4.
        If Not inString AndAlso lastSearchChar = c AndAlso (index - searchString.Length + 2) > 0 AndAlso Mid(line, index - searchString.Length + 2, searchString.Length) = searchString Then Return index - searchString.Length + 2
        If CStr(c) = """" AndAlso lastChar <> "\"c Then
          If Not inString Then inString = True Else inString = False
        End If
      Next
      Return 0
    Catch ex As Exception
      HandleException(ex)
      Return 0
    End Try
  End Function

  ''' <summary>
  ''' When nbrReplacements is 0, every occurrence is replaced; a positive value stops after that
  ''' many. Matching uses SearchTargetLineFor, so text inside string literals is left alone.
  ''' </summary>
  Public Function TargetLineReplace(str As String, fromString As String, toString As String, Optional nbrReplacements As Integer = 0) As String
    Try
      Dim line As String = str
      Dim pos As Integer = 0
      Dim searchStart As Integer = 1
      Dim nbrReplacementsMade As Integer = 0
      While True
        pos = SearchTargetLineFor(line, fromString, searchStart)
        ' A shorter replacement shortens the line on each pass, so the next pass searches from
        ' the start again (and finds a hit that the replacement joins up, as in "  ," with " ,").
        ' Any other searches from just after the inserted text, so the loop cannot run forever.
        If pos = 0 Then Return line
        ' pos is 1-based. For "x = 1", replacing "=" with "==" finds pos 3 and builds "x " & "=="
        ' & " 1". The next search then starts at 3 + 2 = 5.
        line = Left(line, pos - 1) & toString & Mid(line, pos + fromString.Length)
        nbrReplacementsMade += 1
        If nbrReplacements > 0 AndAlso nbrReplacementsMade >= nbrReplacements Then Return line
        searchStart = If(Len(toString) < Len(fromString), 1, pos + Len(toString))
      End While
    Catch ex As Exception
      HandleException(ex)
      Return str
    End Try
  End Function

  ''' <summary>
  ''' Reports an exception without throwing. It resets the cursor, writes the diagnostics log,
  ''' raises a conversion event on the given project or CurrentProject, prints to the console and
  ''' appends to the exception log. A failure inside any of these steps is only printed.
  ''' </summary>
  Public Sub HandleException(project As VBProjectFile, ex As Exception)
    ' The UI reset has its own empty handler, so a failure there cannot stop the logging below.
    Try
      System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
      System.Windows.Forms.Application.DoEvents()
    Catch
    End Try
    Try
      If ApplicationSettings.LogDiagnostics Then
        WriteDiagnosticLine("Main", "HandleException", ex.ToString)
        ' The diagnostics file is closed right after the write, so the entry is written out to the
        ' file at once.
        CloseDiagnosticsFile()
      End If
      If project Is Nothing Then project = CurrentProject
      If project IsNot Nothing Then project.RaiseConversionEvent(ConversionEventType.Exception, ex, Nothing, ex.ToString)
      Console.WriteLine(ex.ToString)
      If LogExceptions Then
        ' The log is opened in append mode, and each line holds the short date, the project file
        ' name (empty without a project) and the exception text, separated by tabs.
        Dim writer As New StreamWriter(ApplicationStartupPath() & EXCEPTION_LOG_FILE_NAME, True)
        Dim filename As String = ""
        If project IsNot Nothing Then filename = project.FileName
        writer.WriteLine(Now.ToShortDateString & vbTab & filename & vbTab & ex.ToString)
        writer.Close()
      End If
    Catch exc As Exception
      Console.WriteLine(exc.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Shorthand for reporting with no project, so the project falls back to CurrentProject.
  ''' </summary>
  Public Sub HandleException(ex As Exception)
    Try
      HandleException(Nothing, ex)
    Catch ex2 As Exception
      Console.WriteLine(ex2.ToString)
    End Try
  End Sub

  Public Function StripStartWhitespace(s As String) As String
    ' Protect against nulls coming in (ex. from LTrim)
    If s Is Nothing Then Return ""
    Return s.TrimStart(WhitespaceChars)
  End Function

  ''' <summary>
  ''' Like StripStartWhitespace, null becomes "" and the trim uses the WhitespaceChars set.
  ''' </summary>
  Public Function StripEndWhitespace(s As String) As String
    If s Is Nothing Then Return ""
    Return s.TrimEnd(WhitespaceChars)
  End Function

  ''' <summary>
  ''' Returns the trimmed non-blank lines of a text file, splitting only on CR LF pairs. Any
  ''' failure, such as a missing file, gives an empty list and is not reported to HandleException.
  ''' </summary>
  Public Function LoadArrayList(fileName As String) As ArrayList
    Try
      Dim reader As New System.IO.StreamReader(fileName)
      Dim str As String = Trim(reader.ReadToEnd)
      reader.Close()
      Dim lines() As String = Split(str, vbCrLf)
      Dim result As New ArrayList
      For Each line As String In lines
        If Trim(line).Length > 0 Then result.Add(Trim(line))
      Next
      Return result
    Catch
      Return New ArrayList
    End Try
  End Function

  ''' <summary>
  ''' Looks up a member by name, ignoring case, through a per-type table cached in members under the
  ''' upper-cased type name. The table is built with the includeProtected of the first call for that
  ''' type, and later calls reuse it whatever flag they pass.
  ''' </summary>
  Public Function GetMember(t As Type, name As String, Optional includeProtected As Boolean = False) As MemberInfo
    Try
      If t Is Nothing Then Return Nothing
      Dim membersByName As Hashtable
      Dim typeName As String = t.ToString.ToUpper
      If Not members.ContainsKey(typeName) Then
        membersByName = New Hashtable
        Dim bindingAttrs As BindingFlags
        If includeProtected Then
          bindingAttrs = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Else
          bindingAttrs = BindingFlags.Instance Or BindingFlags.Public
        End If
        ' Static members are always added to the lookup, whether or not protected members are.
        bindingAttrs = bindingAttrs Or BindingFlags.Static
        Dim memberName As String
        For Each mi As MemberInfo In GetMembers(t, bindingAttrs)
          memberName = mi.Name.ToUpper
          ' Only the first member returned for each upper-cased name is kept, so overloads and
          ' names that differ only in case collapse into one entry.
          If Not membersByName.ContainsKey(memberName) Then membersByName.Add(memberName, mi)
        Next
        members.Add(typeName, membersByName)
      End If
      membersByName = DirectCast(members(typeName), Hashtable)
      Dim upperName As String = name.ToUpper
      If membersByName.ContainsKey(upperName) Then Return DirectCast(membersByName(upperName), MemberInfo)
      Return Nothing
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Unlike GetMember, this is uncached, matches case-insensitively through IgnoreCase, and
  ''' includes only instance methods. An overloaded name makes Type.GetMethod throw
  ''' AmbiguousMatchException, which is reported and gives Nothing.
  ''' </summary>
  Public Function GetMethod(t As Type, name As String, Optional includeProtected As Boolean = False) As MethodInfo
    Try
      If t Is Nothing Then Return Nothing
      Dim attrs As BindingFlags
      If includeProtected Then
        attrs = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
      Else
        attrs = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase
      End If
      Return t.GetMethod(name, attrs)
    Catch ex As Exception
      HandleException(ex)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Flips the case of the first character only, so "value" becomes "Value" and "Name" becomes
  ''' "name". A first character that has no case is left unchanged.
  ''' </summary>
  Public Function ChangeCase(s As String) As String
    Try
      If s = "" Then Return ""
      Dim result As String
      If Char.IsLower(s, 0) Then result = Left(s, 1).ToUpper Else result = Left(s, 1).ToLower
      result += Right(s, s.Length - 1)
      Return result
    Catch ex As Exception
      HandleException(ex)
      Return s
    End Try
  End Function

  ''' <summary>
  ''' Swaps the case of the character at 1-based position pos of s, leaving the rest as it is.
  ''' </summary>
  Public Function ChangeCaseAt(s As String, pos As Integer) As String
    ' With pos 3, "myValue" becomes "my" & ChangeCase("Value"), which is "myvalue".
    If s Is Nothing OrElse pos < 1 OrElse pos > s.Length Then Return s
    Return Left(s, pos - 1) & ChangeCase(Mid(s, pos))
  End Function

  ''' <summary>
  ''' The first dotted part of a name, "System" for "System.Collections.ArrayList.Add". Dots inside
  ''' generic arguments, brackets or parentheses don't split it.
  ''' </summary>
  Public Function FirstTerm(name As String) As String
    If name Is Nothing Then Return ""
    ' Depth counts every opening bracket kind together, so in "List<System.Int32>.Count" the dot
    ' after ">" is the first one at depth 0, and the result is "List<System.Int32>".
    Dim depth As Integer = 0
    For i As Integer = 0 To name.Length - 1
      Select Case name.Chars(i)
        Case "("c, "["c, "<"c, "{"c
          depth += 1
        Case ")"c, "]"c, ">"c, "}"c
          depth -= 1
        Case "."c
          If depth = 0 Then Return name.Substring(0, i)
      End Select
    Next
    Return name
  End Function

  ''' <summary>
  ''' The last dotted part of a name, "Add" for "System.Collections.ArrayList.Add". Dots inside
  ''' generic arguments, brackets or parentheses don't split it.
  ''' </summary>
  Public Function LastTerm(name As String) As String
    If name Is Nothing Then Return ""
    Dim depth As Integer = 0
    Dim lastDot As Integer = -1
    For i As Integer = 0 To name.Length - 1
      Select Case name.Chars(i)
        Case "("c, "["c, "<"c, "{"c
          depth += 1
        Case ")"c, "]"c, ">"c, "}"c
          depth -= 1
        Case "."c
          If depth = 0 Then lastDot = i
      End Select
    Next
    ' When no dot is at depth 0, lastDot stays -1 and the whole name is returned, as for
    ' "Foo(a.b)".
    Return name.Substring(lastDot + 1)
  End Function

  ''' <summary>
  ''' Whether s is a C# identifier or a dotted chain of them (this.x, System.IO.File), each
  ''' possibly escaped with @.
  ''' </summary>
  Public Function IsTargetIdentifier(s As String) As Boolean
    If s Is Nothing Then Return False
    ' Only ASCII letters, digits and underscores are accepted, after trimming. "this.@class"
    ' matches, while "a..b", "1a" and "a." do not.
    Return Regex.IsMatch(s.Trim, "^@?[A-Za-z_][A-Za-z0-9_]*(\.@?[A-Za-z_][A-Za-z0-9_]*)*$")
  End Function

  ''' <summary>
  ''' Whether s is a numeric literal without a type suffix: decimal digits with an optional sign,
  ''' fraction and exponent, or a hexadecimal literal.
  ''' </summary>
  Public Function IsNumericLiteral(s As String) As Boolean
    If s Is Nothing Then Return False
    ' Accepts forms such as "3.", ".5", "-1e5" and "0x1F". Type suffixes such as "1L" or "2.0f"
    ' are rejected, and a hex literal cannot take a sign.
    Return Regex.IsMatch(s.Trim, "^([-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?|0[xX][0-9A-Fa-f]+)$")
  End Function

  ''' <summary>
  ''' Whether s is an integer literal without a type suffix (decimal with an optional sign, or
  ''' hexadecimal).
  ''' </summary>
  Public Function IsIntegerLiteral(s As String) As Boolean
    If s Is Nothing Then Return False
    ' "-12" and "0xFF" match; "1.0" and "1e3" do not.
    Return Regex.IsMatch(s.Trim, "^([-+]?\d+|0[xX][0-9A-Fa-f]+)$")
  End Function

  ''' <summary>
  ''' C# cast of exp to typeName. exp is put in parentheses unless it is an identifier, a
  ''' literal or already parenthesized, so the cast applies to all of it.
  ''' </summary>
  Public Function CastTo(exp As String, typeName As String) As String
    Dim e As String = If(exp, "").Trim
    ' Here "x" gives "(int)x", "-1" gives "(int)-1" and "(a+b)" gives "(int)(a+b)". "a + b" and
    ' "(a)+(b)" get extra parentheses, giving "(int)(a + b)" and "(int)((a)+(b))".
    If IsTargetIdentifier(e) OrElse IsNumericLiteral(e) OrElse IsWhollyParenthesized(e) Then
      Return "(" & typeName & ")" & e
    End If
    Return "(" & typeName & ")(" & e & ")"
  End Function

  Public Function CastToInt(exp As String) As String
    Return CastTo(exp, "int")
  End Function

  Public Function CastToString(exp As String) As String
    Return CastTo(exp, "string")
  End Function

  ''' <summary>
  ''' Whether the opening parenthesis at the start of s closes at its end.
  ''' </summary>
  Private Function IsWhollyParenthesized(s As String) As Boolean
    ' This expects s to be non-null, which CastTo ensures by trimming a value it has already
    ' defaulted to "".
    If s.Length < 2 OrElse s.Chars(0) <> "("c OrElse s.Chars(s.Length - 1) <> ")"c Then Return False
    Dim depth As Integer = 0
    For i As Integer = 0 To s.Length - 1
      If s.Chars(i) = "("c Then depth += 1
      If s.Chars(i) = ")"c Then depth -= 1
      ' Reaching depth 0 before the last character means the first "(" has already closed. So
      ' "(a)+(b)" returns False at index 2, while "((a)+b)" returns True. Parentheses inside
      ' string literals are counted like any others.
      If depth = 0 AndAlso i < s.Length - 1 Then Return False
    Next
    Return depth = 0
  End Function


End Module
