Imports System.IO
Imports System.Data.Odbc
Imports System.Text
Imports vbtocs.ModConvertTypes
Imports vbtocs.ModDeclarations
Imports vbtocs.ModSTL
Imports Microsoft.VisualBasic.FileIO
Imports vbtocs.ModEventHandlers
Imports vbtocs.ModSpecial
Imports vbtocs.ModEnums
Imports vbtocs.ModMathFunctions
Imports vbtocs.ModDatabase
Imports vbtocs.ModCommon
Imports vbtocs.ModCommentConversions
Imports vbtocs.ModCSharp
Partial Public Module ModMain

    Private Function MakeIfStatementGeneralCase(ByVal sl As SelectLine, ByVal switchExp As String, ByVal caseExp As String,
            ByVal caseTerm() As String) As String
        Try
            Dim targetTypeName As String = sl.Expression.TypeToTargetType(False)
            Dim castType As String = ""
            ' When the selector is typed as Object, it is cast to the literal's type so the
            ' generated == compares values of one type. Integer literals are tested before the
            ' general numeric test so that "5" becomes int rather than double.
            If IsObjectType(targetTypeName) AndAlso IsStringLiteral(caseExp) Then
                castType = "string"
            ElseIf IsObjectType(targetTypeName) AndAlso IsIntegerLiteral(caseExp) Then
                castType = "int"
            ElseIf IsObjectType(targetTypeName) AndAlso IsNumericLiteral(caseExp) Then
                castType = "double"
            End If

            Dim sw As String = switchExp
            If castType <> "" Then sw = CastTo(sw, castType)

            ' A selector of "true" means Select Case True, so each case expression is already the
            ' whole condition.
            If sw = "true" Then
                Return "if (" & caseExp & ")"
            ElseIf caseTerm.Length > 1 Then
                Return "if (" & sw & " == (" & caseExp & "))"
            Else
                Return "if (" & sw & " == " & caseExp & ")"
            End If
        Catch ex As Exception
            HandleException(ex)
            ' The fallback always parenthesizes and never casts.
            Return "if (" & switchExp & " == (" & caseExp & "))"
        End Try
    End Function

    '''<summary>
    ''' ReplaceCaseInsensitive: Do a case insensitive replace of a string
    '''</summary>
    Public Function ReplaceCaseInsensitive(ByVal orig As String, ByVal fromString As String, ByVal toString As String) As String
        Try
            ' Every occurrence is replaced whatever its casing. For example, replacing "abc" in
            ' "Abc ABC Abc" swaps all three occurrences.
            Dim i As Integer = InStr(orig.ToUpper, fromString.ToUpper)
            ' InStr returns 0 for no match.
            If i = 0 Then Return orig
            Return Replace(orig, fromString, toString, 1, -1, CompareMethod.Text)
        Catch ex As Exception
            HandleException(ex)
            Return orig
        End Try
    End Function

    '''<summary>
    ''' Contains: Case sensitive search for a string
    '''</summary>
    Public Function Contains(ByVal str As String, ByVal searchString As String) As Boolean
        Return If(InStr(str, searchString) = 0, False, True)
    End Function

    '''<summary>
    ''' IntegerMatch: Test whether a VB expression is an integer.  We cannot use the VB's ISNUMERIC() function
    ''' here: VB treats hexadecimals and floating point numbers as integers, if the number can be represented in VB as an integer.
    '''</summary>
    Public Function IntegerMatch(ByVal token As String) As Boolean
        If token = "" Then Return False
        Select Case token.Chars(0)
            ' Only the first character is tested, so any token that starts with a digit matches.
            Case "0"c To "9"c : Return True
            Case Else : Return False
        End Select
    End Function

    '''<summary>
    ''' IntegerToCSharp: Convert the expressionString of an integer literal of the token into its C# equivalent.
    ''' VB allows integer literals to be followed by a type character, either %, &, @, !, #, S, I, L, R.  C# does not allow these.
    '''</summary>
    Public Function IntegerToCSharp(ByVal value As String) As String
        ' Spaces and the listed characters are removed anywhere in the text, not only at the end.
        ' For example, "100L" becomes "100".
        Return Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(value, " ", ""),
                    "S", ""), "I", ""), "L", ""), "R", ""), "%", ""), "!", ""), "#", ""), "&", "")
    End Function

    Public Function IsNumericLiteralWithSuffix(ByVal token As String, ByVal suffixChar As String) As Boolean
        Dim n As Integer = token.Length
        If n < 2 Then Return False
        Dim tokenSuffixChar As String = token.Chars(n - 1).ToString.ToUpper
        Dim suffix As String = suffixChar.ToUpper
        ' The hex test is needed because IsNumeric accepts "&H" literals. Without it, "&H1D" would
        ' read as "&H1" with a D suffix. The suffix is compared case-insensitively, so "1.5d" also
        ' matches "D".
        If tokenSuffixChar = suffix AndAlso IsNumeric(Left(token, n - 1)) AndAlso Not (token.ToUpper Like "&H*") Then
            Return True
        Else
            Return False
        End If
    End Function

    '''<summary>
    ''' IsCSharpDecimalMatch: Determines whether the specified token is a C# decimal literal.  Handles only literals, no expressions.
    ''' NOTE: Differs from the VB DecimalMatch.
    '''</summary>
    Public Function CSharpDecimalMatch(ByVal token As String) As Boolean
        Return IsNumericLiteralWithSuffix(token, "M")
    End Function

    '''<summary>
    ''' IsCSharpDoubleMatch: Determines whether the specified token is a C# double literal.  Handles only literals, no expressions.
    '''</summary>
    Public Function CSharpDoubleMatch(ByVal token As String) As Boolean
        Return IsNumericLiteralWithSuffix(token, "D")
    End Function

    '''<summary>
    ''' DecimalMatch: Test whether a VB expression is a decimal.  We cannot use the VB's ISNUMERIC() function
    ''' here: VB will treat a single precision float as a decimal value.  We'd use either double or decimal but
    ''' not single for those.
    '''</summary>
    Public Function DecimalMatch(ByVal token As String) As Boolean
        Return IsNumericLiteralWithSuffix(token, "D")
    End Function

    '''<summary>
    ''' DecimalToCSharp: Convert the expressionString of a decimal literal of the token into its C# equivalent.
    ''' The target language needs to have its own way to indicate decimal type literals
    '''</summary>
    Public Function DecimalToCSharp(ByVal value As String) As String
        ' This drops exactly one trailing type character, so value must hold at least one
        ' character. For example, "1.5D" becomes "1.5" followed by TargetDecimalModifier.
        Return Left(value, value.Length - 1) & TargetDecimalModifier
    End Function

    '''<summary>
    ''' IncrementVariableName: Increment the numeric tail of varName, or if varName does not end with a digit, concatenate "1" to it
    '''</summary>
    Public Function IncrementVariableName(ByVal varName As String) As String
        Try
            ' Look for trailing numeric suffix:
            Dim i As Integer = 0
            Dim j As Integer

            ' i ends as the length of the longest tail that IsDigit accepts. For example, "item9"
            ' gives i = 1 and the result "item10". If IsDigit accepts the whole name, the loop
            ' never sets i and "1" is appended.
            For j = 1 To varName.Length
                If Not IsDigit(Right(varName, j)) Then
                    i = j - 1
                    Exit For
                End If
            Next j

            Dim s As String
            If i = 0 Then
                ' No trailing numeric suffix.
                s = varName & "1"
            Else
                ' A digit tail too long for CInt throws, and the Catch returns varName & "1"
                ' instead.
                s = Left(varName, varName.Length - i) & (CInt(Right(varName, i)) + 1)
            End If
            Return s
        Catch ex As Exception
            HandleException(ex)
            Return varName & "1"
        End Try
    End Function

    '''<summary>
    ''' CurlyBraceLevel: Count whether there are more '{'s that are out of scope, or '}'s that are out of scope.
    ''' Curly braces inside a string literal are considered literals and don't count.  A net of 0 means the
    ''' braces are balanced, a net of 1 means there is one extra '{' reference, a net of -1 means there is
    ''' one extra '}' reference.
    '''</summary>
    Public Function CurlyBraceLevel(ByVal s As String) As Integer
        Dim netOpenBraces As Integer = 0
        Try
            Dim inString As Boolean = False
            For i As Integer = 0 To s.Length - 1
                Select Case s.Chars(i)
                    ' Inside a string literal the character after a backslash is skipped, so an
                    ' escaped quote does not end the string. For example, {"\"}"} nets 1, because
                    ' the brace inside the literal is not counted.
                    Case "\"c
                        If inString Then i += 1
                    Case """"c
                        inString = Not inString
                    Case "}"c
                        If Not inString Then netOpenBraces -= 1
                    Case "{"c
                        If Not inString Then netOpenBraces += 1
                End Select
            Next i
            Return netOpenBraces
        Catch ex As Exception
            HandleException(ex)
            Return netOpenBraces
        End Try
    End Function

    'I added the following two methods because we can get types returning Nothing when code is run
    'under certain circumstances.  See the comments in the method TypeTokenCollection.TypeToTargetTypeName for
    'more discussion.
    Public Function GetTypes(ByVal m As System.Reflection.Module) As System.Type()
        Dim emptyTypeArray() As System.Type = New System.Type() {}
        Try
            If m Is Nothing Then Return emptyTypeArray
            Return m.GetTypes
        Catch ex As System.Reflection.ReflectionTypeLoadException
            ' For a partial load, Types holds the types that did load and Nothing in the slots
            ' that failed, so callers must skip null entries.
            Return ex.Types
        Catch ex As Exception
            HandleException(ex)
            Return emptyTypeArray
        End Try
    End Function
    Public Function GetTypes(ByVal a As System.Reflection.Assembly) As System.Type()
        Dim emptyTypeArray() As System.Type = New System.Type() {}
        Try
            If a Is Nothing Then Return emptyTypeArray
            Return a.GetTypes
        Catch ex As System.Reflection.ReflectionTypeLoadException
            Return ex.Types
        Catch ex As Exception
            HandleException(ex)
            Return emptyTypeArray
        End Try
    End Function

    '''<summary>
    ''' Gets the members of t, catching any exception and returning an empty array of memberinfo
    '''</summary>
    Public Function GetMembers(ByVal t As System.Type, Optional ByVal b As System.Reflection.BindingFlags = Reflection.BindingFlags.Default) As System.Reflection.MemberInfo()
        Dim emptyMemberInfoArray() As System.Reflection.MemberInfo = New System.Reflection.MemberInfo() {}

        Try
            If t Is Nothing Then Return emptyMemberInfoArray
            Return t.GetMembers(b)
        Catch ex As Reflection.ReflectionTypeLoadException
            ' This returns a Type array typed as MemberInfo, which works because Type derives from
            ' MemberInfo. Failed slots are Nothing here as well.
            Return ex.Types
        Catch ex As Exception
            HandleException(ex)
            Return emptyMemberInfoArray
        End Try
    End Function

    '''<summary>
    ''' SplitLongTargetLine: Break up a long line in the target output, at white space break points, into separate lines.
    '''</summary>
    Public Function SplitLongTargetLine(ByVal s As String) As String

        ' No splitting required if the line is shorter than the limit:
        If s.Length < MaxTargetLineLength Then Return s

        ' Collect each output line in this array list.
        Dim lines As New System.Collections.ArrayList()

        ' Keep track of the output line length as we scan for word breaks, quote characters and escape characters in the input string:
        Dim currentLength As Integer = 0

        Try
            Dim inQuotedString As Boolean = False

            Dim i As Integer
            Dim c As Char
            Dim ss As String = s
LoopPoint:
            ' The quote state is not reset here. The remaining text continues inside the same
            ' quote state, so a string literal that spans a break is still treated as quoted.
            currentLength = 0

            ' If we have reached the end of the string, add the substring from the newline position to the line number arraylist
            If ss.Length <= MaxTargetLineLength / 2 Then
                lines.Add(ss)
                ss = ""
            End If

            For i = 0 To ss.Length - 1
                c = ss.Chars(i)
                Select Case c
                    Case """"c
                        inQuotedString = Not inQuotedString
                        currentLength += 1
                    Case " "c
                        currentLength += 1
                        If inQuotedString Then Continue For
                        ' A break is taken only at the first unquoted space past half the limit.
                        ' For example, with MaxTargetLineLength = 100, a line is cut at the first
                        ' space after 50 counted characters, not near 100.
                        If currentLength <= MaxTargetLineLength / 2 Then Continue For

                        ' OK, we have a whitespace character to break the line at.
                        ' The index i is the index of the character AFTER the end of the new line.
                        ' So the character count (which is index + 1) is also the index of the first character of the new line.
                        Dim targetLine As String = Left(ss, currentLength)
                        lines.Add(targetLine)
                        ' This happens only when the break space is the last character, so nothing
                        ' is left to scan.
                        If ss.Length <= currentLength Then
                            ss = ""
                            Continue For
                        End If
                        ' Remove the part of the string we just placed on the current line and go back to the main loop
                        ss = Mid(ss, currentLength + 1)
                        GoTo LoopPoint
                    Case "\"c
                        ' Inside a quoted string the backslash and the character after it are
                        ' counted together and skipped. That way an escaped quote does not toggle
                        ' inQuotedString.
                        If inQuotedString Then
                            currentLength += 2
                            i += 1
                        Else
                            currentLength += 1
                        End If
                    Case Else
                        currentLength += 1
                End Select
            Next i

            ' Keep the rest of the string that had no break point.
            If ss <> "" Then lines.Add(ss)

            ' Reassemble the lines into a string variable.  Return carriage returns into the string to "break" each
            ' new output line from input.
            Dim sb As New Text.StringBuilder(s.Length + 100)
            Dim line As String
            For Each line In lines
                ' vbCrLf goes only between lines, never after the last one.
                If sb.Length > 0 Then sb.Append(vbCrLf)
                sb.Append(line)
            Next

            Return sb.ToString
        Catch ex As Exception
            HandleException(ex)
            Return s
        End Try

    End Function

    '''<summary>
    ''' MakeFullFileName:  Concatenate the fileName onto the directory if it doesn't already end with \ 
    '''</summary>
    Public Function MakeFullFileName(ByVal directory As String, ByVal fileName As String) As String
        ' Only the directory is trimmed. An empty directory gives "\" followed by fileName.
        MakeFullFileName = directory.Trim
        If Right(MakeFullFileName, 1) <> "\" Then MakeFullFileName &= "\"
        MakeFullFileName &= fileName
    End Function

    Public Sub ShouldntGetHere()
        ' Use a breakpoint on the End Sub statement.  That way, once we find an execution path
        ' into this Sub by stepping through the code (Shift+F11 button) we will stop.
    End Sub

    '''<summary>
    ''' HasCriticalProblems: Will return True if there are one or more data entry problems of
    ''' a critical nature, that prevent program output.
    '''</summary>
    Public Function HasCriticalProblems(ByVal projectId As Integer) As Boolean
        ' Any nonzero count counts as a critical problem.
        If GetNbrCriticalProblems(projectId) = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function FindProject(ByVal s As SolutionFile, ByVal packageGuid As String, ByVal projectGuid As String) As VBProjectFile
        Try
            ' Find the project discovered in the package in its VB project file:
            Dim pdef As ProjectDefinition
            For Each pdef In s.ProjectDefinitions
                ' Both GUIDs must match. A new VBProjectFile is built on every call.
                If pdef.ProjectGuid = projectGuid AndAlso pdef.PackageGuid = packageGuid Then
                    ' Found.  Return an object for that project:
                    Return New VBProjectFile(pdef.ProjectFileName, True)
                End If
            Next pdef

            ' Not found.  Return Nothing:
            Return Nothing
        Catch ex As Exception
            ' A failure while reading the solution is reported and returns Nothing.
            HandleException(ex)
            Return Nothing
        End Try

    End Function

    '''<summary>
    ''' CountTargetLineTermMatches
    ''' Starting at line, look for all instances of the specified search string and return the number of matches where
    ''' the string is delimited by non-identifier characters.
    '''</summary>
    Public Function CountTargetLineTermMatches(ByVal targetLine As String, ByVal searchString As String) As Integer
        Dim delims() As Char = {vbTab, vbLf, vbVerticalTab, vbFormFeed, vbCr, " "c, Chr(160), "."c, "("c, ")"c, "["c, "]"c}
        Dim s As String
        Dim n As Integer = 0
        If targetLine Is Nothing Then Return 0
        ' Both sides are upper-cased, so matching ignores case. Dots, parentheses and brackets
        ' split terms, so "a.Foo(foo)" counts 2 matches for "FOO".
        For Each s In targetLine.ToUpper.Split(delims)
            If s = searchString.ToUpper Then
                n += 1
            End If
        Next s
        Return n
    End Function

    '''<summary>
    ''' FirstWordOfText: Return the first alphabetic word at the beginning of a text string.
    '''</summary>
    Public Function FirstWordOfText(ByVal text As String) As String
        Dim strGet As String = ModCommon.StripWhitespace(text)
        Dim c As Char() = strGet.ToCharArray()
        Dim sb As New System.Text.StringBuilder()

        Dim i As Char
        For Each i In c
            ' The underscore counts as punctuation to Char, so it is exempted and stays in the
            ' word. Digits also stay, so "my_var1 = 2" gives "my_var1".
            If (Char.IsWhiteSpace(i) OrElse Char.IsPunctuation(i) OrElse Char.IsSymbol(i)) _
            AndAlso i <> "_"c Then
                Exit For
            End If
            sb.Append(i)
        Next

        Return sb.ToString()
    End Function

    '''<summary>
    ''' RegValue: Open a registry key (Hive/Key/ValueName) and return its value
    '''</summary>
    Public Function RegValue(ByVal Hive As Microsoft.Win32.RegistryHive, ByVal Key As String,
        ByVal ValueName As String, Optional ByRef ErrInfo As String = "") As String

        ' rk stays Nothing for a hive not listed below. OpenSubKey then throws, and the message
        ' ends up in ErrInfo.
        Dim rk As Microsoft.Win32.RegistryKey = Nothing
        Dim rkOpen As Microsoft.Win32.RegistryKey = Nothing
        Dim s As String = ""

        Select Case Hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                rk = Microsoft.Win32.Registry.ClassesRoot
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                rk = Microsoft.Win32.Registry.CurrentConfig
            Case Microsoft.Win32.RegistryHive.CurrentUser
                rk = Microsoft.Win32.Registry.CurrentUser
            Case Microsoft.Win32.RegistryHive.DynData
                rk = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.LocalMachine
                rk = Microsoft.Win32.Registry.LocalMachine
            Case Microsoft.Win32.RegistryHive.PerformanceData
                rk = Microsoft.Win32.Registry.PerformanceData
            Case Microsoft.Win32.RegistryHive.Users
                rk = Microsoft.Win32.Registry.Users
        End Select

        Try
            rkOpen = rk.OpenSubKey(Key)
            If rkOpen IsNot Nothing Then
                s = rkOpen.GetValue(ValueName)
            End If
        Catch ex As Exception
            ErrInfo = ex.Message
        Finally
            ' The Finally block runs after the Catch, so an exception message is kept. Only a
            ' silent miss or an empty value gets the generic message. A caller passing a non-empty
            ' ErrInfo never receives it.
            If ErrInfo = "" And s = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
            If rkOpen IsNot Nothing Then rkOpen.Close()
        End Try

        Return s
    End Function

    Public Function SilverlightDllFileName(ByVal assemblyName As String, ByVal toolsVersion As String) As String
        Try
            If assemblyName = "mscorlib" Then Return ""
            Dim dll As String = assemblyName & ".dll"

            ' Preferentially search for an assembly within a project with the same target framework version:
            For Each dir As String In ModMain.SilverlightDllPaths(toolsVersion)
                Dim fullPath As String = dir & dll
                If File.Exists(fullPath) Then Return fullPath
            Next

            ' Next task: Switch 3.5 to 4.0 and 4.0 to 3.5.  This is a kludge, see comment.
            ' The 3.5 assemblies didn't pass the test of being able to instantiate and test membership in a collection, in either CLS or C#.
            ' The selection of 4.0 libraries seemed to work fine.  Why this happened is a good question.
            ' This routine works for Silverlight but not for the desktop framework.  Back to the drawing board.  :-(
            If toolsVersion = "3.5" Then
                toolsVersion = "4.0"
            Else
                toolsVersion = "3.5"
            End If

            ' Preferentially search for an assembly within a project with the opposite Silverlight target framework version:
            For Each dir As String In ModMain.SilverlightDllPaths(toolsVersion)
                Dim fullPath As String = dir & dll
                If File.Exists(fullPath) Then Return fullPath
            Next

            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

    '''<summary>
    ''' SilverlightDllPaths: Returns a list of directory paths in which we can find Silverlight DLLs.
    ' Note: Find the directory for all assemblies, for both the 2.0 and 3.5 development environments. 
    '''</summary>
    Public Function SilverlightDllPaths(ByVal toolsVersion As String) As System.Collections.Generic.List(Of String)
        ' Each list is built once per process and then reused, even when it is empty. Registry
        ' changes made later are not seen until restart. Callers get the shared list, so adding to
        ' it changes what every later caller receives.
        Static slPaths35 As System.Collections.Generic.List(Of String) = Nothing
        Static slPaths40 As System.Collections.Generic.List(Of String) = Nothing
        Static slPaths50 As System.Collections.Generic.List(Of String) = Nothing
        Try
            Select Case toolsVersion
                Case "3.5"
                    If slPaths35 IsNot Nothing Then Return slPaths35
                    slPaths35 = GetSilverlightPaths("v3.0")
                    Return slPaths35
                ' "4.0" and "12.0" share the v4.0 list and its cache.
                Case "4.0", "12.0"
                    ' The 14.0 DLLs don't exist except in computers with Visual Studio 2015 or greater installed.
                    ' So, we use the 12.0 DLLs if a VS Solution targets a compiler other than VS2010 or VS2012
                    ' and those other compilers are not installed.
                    If slPaths40 IsNot Nothing Then Return slPaths40
                    slPaths40 = GetSilverlightPaths("v4.0")
                    Return slPaths40
                Case "14.0"
                    If slPaths50 IsNot Nothing Then Return slPaths50
                    slPaths50 = GetSilverlightPaths("v5.0")
                    Return slPaths50
                Case Else
                    ' Unknown versions get a fresh empty list on every call, and it is not cached.
                    Return New System.Collections.Generic.List(Of String)
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return New System.Collections.Generic.List(Of String)
        End Try
    End Function
    Private Function GetSilverlightPaths(ByVal version As String) As System.Collections.Generic.List(Of String)
        Dim dlllist As New System.Collections.Generic.List(Of String)
        Try
            Dim sllist As String = ""
            Dim key As Microsoft.Win32.RegistryKey
            ' This reads only the Wow6432Node view of the SDK keys.
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Microsoft SDKs\Silverlight\" + version + "\ReferenceAssemblies")
            If key IsNot Nothing Then
                sllist = Trim(key.GetValue("SLRuntimeInstallPath"))
                ' The length test keeps an empty value from becoming "\". An empty path then fails
                ' Directory.Exists and is not added.
                If sllist.Length > 1 Then
                    If Right(sllist, 1) <> "\" Then sllist = sllist + "\"
                End If
                If System.IO.Directory.Exists(sllist) Then
                    dlllist.Add(sllist)
                End If
                key.Close()
            End If
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Microsoft\Microsoft SDKs\Silverlight\" + version + "\AssemblyFoldersEx")
            If key IsNot Nothing Then
                Dim key2 As Microsoft.Win32.RegistryKey
                For Each keyname As String In key.GetSubKeyNames()
                    key2 = key.OpenSubKey(keyname)
                    ' The default value of each AssemblyFoldersEx subkey holds the folder path.
                    sllist = Trim(key2.GetValue(""))
                    If sllist.Length > 1 Then
                        If Right(sllist, 1) <> "\" Then sllist = sllist + "\"
                    End If
                    If System.IO.Directory.Exists(sllist) Then
                        dlllist.Add(sllist)
                    End If
                    key2.Close()
                Next keyname
                key.Close()
            End If
            Return dlllist
        Catch ex As Exception
            ' A failure keeps whatever folders were collected before it.
            Return dlllist
        End Try
    End Function

    '''<summary>
    ''' RemoveQualifiersFor: Determine whether qualifiers like My.Resources must be output in the target language.
    '''</summary>
    Public Function RemoveQualifiersFor(ByVal typeName As String) As Boolean
        ' The comparison ignores case, and only FirstDayOfWeek keeps its qualifier.
        Select Case typeName.ToUpper
            Case "MICROSOFT.VISUALBASIC.FIRSTDAYOFWEEK"
                Return False
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Whether System.String has a public instance method or property named memberName (in any
    ''' case), so a call on a value typed object can be made on it as a string.
    ''' </summary>
    Public Function IsStringMethod(ByVal memberName As String) As Boolean
        If memberName Is Nothing OrElse memberName.Trim = "" Then Return False
        Return GetType(String).GetMember(memberName.Trim, System.Reflection.MemberTypes.Method Or System.Reflection.MemberTypes.Property,
            System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase).Length > 0
    End Function

    '''<summary>
    ''' Look to see if methodName is the name of a well-known method of String.
    '''</summary>
    Public Function IsWellKnownStringMethod(ByVal methodName As String) As Boolean
        Select Case methodName.ToUpper
            Case "TOUPPER", "TOLOWER", "TRIM", "SUBSTRING", "TOCHARARRAY", "SPLIT"
                Return True
            Case Else
                Return False
        End Select
    End Function

    '''<summary>
    ''' ConvertReflectedParameterTypeToCSharp
    '''</summary>
    Public Function ConvertReflectedParameterTypeToCSharp(ByVal parameterType As String) As String
        Try
            Dim pType As String = parameterType
            Dim g As Boolean = False
            ' Reflection marks by-reference parameters with a trailing "&". For example,
            ' "System.String&" becomes "ref string".
            If InStr(pType, "&") > 0 Then
                g = True
                pType = Replace(pType, "&", "")
            End If
            ' Only String and Boolean are mapped to C# keywords; other names pass through
            ' unchanged.
            pType = System.Text.RegularExpressions.Regex.Replace(pType, "System\.String\b", "string")
            pType = Replace(pType, "System.Boolean", "bool")
            If g Then pType = "ref " & pType
            Return pType
        Catch ex As Exception
            HandleException(ex)
            Return parameterType
        End Try
    End Function


    Public Sub ParseGenericTypeValues(ByRef lt As Token, ByRef genericTypeValues As GenericTypeTokenCollection)
        If lt Is Nothing OrElse Not lt.IsLeftParenToken Then Return
        Dim nlt As Token = lt.NextLogicalToken
        If nlt Is Nothing OrElse Not nlt.IsOfToken Then Return

        Dim tc As Token = DirectCast(lt, LeftParenToken).MatchingRightParenToken
        ' An unqualified identifier right after the closing parenthesis is taken into the generic
        ' range as well.
        If tc IsNot Nothing AndAlso tc.NextLogicalToken IsNot Nothing AndAlso _
            tc.NextLogicalToken.IsIdentifierReferenceToken AndAlso DirectCast(tc.NextLogicalToken, IdentifierReferenceToken).FirstTerm.Qualifier = "" Then
            tc = tc.NextLogicalToken
        End If

        If tc Is Nothing Then Return

        ' genericTypeValues is assigned only on success. On every early return both ByRef
        ' arguments keep their values.
        genericTypeValues = New GenericTypeTokenCollection(lt.LogicalLine.Tokens, lt.LogicalLineIndex, tc.LogicalLineIndex)
        ' lt is moved past the consumed tokens and may become Nothing at the end of the line.
        lt = tc.NextLogicalToken

    End Sub


    '''<summary>
    ''' GetFullFileNameFromRelative
    '''</summary>
    Public Function GetFullFileNameFromRelative(ByVal relativeFileName As String) As String
        ' Only drive-letter paths are returned as they are. Everything else is resolved against
        ' the current directory.
        If InStr(relativeFileName, ":\") > 0 Then Return relativeFileName
        Return System.IO.Path.GetFullPath(relativeFileName)
    End Function

    '''<summary>
    ''' GetCallingArg - Find the calling arg which goes with the specified argument
    '''</summary>
    Public Function GetCallingArg(ByVal callingArguments As ArgumentCollection,
        ByVal argDef As ArgumentDefinition, ByVal hasNamedArguments As Boolean, ByVal i As Integer) As CallingArgumentTokenCollection
        Dim c As CallingArgumentTokenCollection = Nothing
        ' Named calls look the argument up by name. Otherwise i is a zero-based position, and a
        ' position past the supplied arguments yields Nothing.
        If hasNamedArguments Then
            c = callingArguments.ArgumentNamed(argDef.Name.Value)
        ElseIf i < callingArguments.ContentsCount Then
            c = DirectCast(callingArguments(i), CallingArgumentTokenCollection)
        Else
            c = Nothing
        End If
        Return c
    End Function

    Public Function ShouldNotOutputArgument(ByVal argDef As ArgumentDefinition, ByVal definition As IIdentifierDefinition, ByVal argNbr As Integer) As Boolean

        ' For now, assume un-named arguments are not optional.
        If argDef.ShouldOutputDefaultValue AndAlso definition IsNot Nothing Then
            ' Defined arguments are left out unless the definition belongs to an interface.
            ' External ones are left out only when the matching argument is optional.
            If Not definition.IsExternalObject Then
                If definition Is Nothing OrElse definition.LogicalLine Is Nothing OrElse definition.LogicalLine.ContainingInterfaceLine Is Nothing Then
                    Return True
                End If
            Else
                Try
                    If DirectCast(definition.Arguments(argNbr), ArgumentDefinition).IsOptional Then
                        Return True
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        Return False
    End Function

End Module
