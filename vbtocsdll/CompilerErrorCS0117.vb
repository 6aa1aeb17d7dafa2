Imports System.Text

Public NotInheritable Class CompilerErrorCS0117
    Inherits CompilerErrorTypeDoesntContainDefinition


    Public Sub New()
        MyBase.New
        
    End Sub

    
    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)

    End Sub

    ''' <summary>
    ''' The order of the checks matters, because a new case placed after a more general one may
    ''' never be reached. beforeText and afterText start as the line split at the error column and
    ''' are then shifted so that afterText starts at the member.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim newTerm As String
        Dim newLine As New StringBuilder
        Dim beforeText As String = LineBeforeColumn()
        Dim afterText As String = LineAfterColumn()
        Dim lLine As vbtocs.LogicalLine = LogicalLine()
        ' The result is used as a 1-based position of the member in afterText. When the member is
        ' not at the start, the text up to it moves into beforeText. For afterText "a.b.Foo(x)"
        ' and a result of 5, beforeText gains "a.b." and afterText becomes "Foo(x)".
        Dim endIndex As Integer = SearchTargetLineFor(afterText, MemberName, 1)
        If endIndex > 1 Then
            beforeText = beforeText & Microsoft.VisualBasic.Left(afterText, endIndex - 1)
            afterText = Microsoft.VisualBasic.Mid(afterText, endIndex)
        End If
        Dim t() As String = Split(Me.TypeName, ".")
        ' A type name of exactly two equal parts, such as "Util.Util", with that part and a dot
        ' ending beforeText, means the namespace was written twice. For beforeText "x =
        ' Util.Util." and afterText "Foo()", dropping the trailing "Util." gives "x = Util.Foo()".
        If UBound(t) = 1 AndAlso t(0) = t(1) AndAlso beforeText Like "*" & t(0) & "." Then
            '- the case where a namespace name is duplicated
            newLine.Append(Microsoft.VisualBasic.Left(beforeText, beforeText.Length - t(0).Length - 1))
            newLine.Append(afterText)
            FixMethod = ModFixMethod.FixMethod.CS0117_Duplicate_Type
            Fixed = True
            Return newLine.ToString

        End If
        
        '== for W. K. Str. Mthds for numeric types, add ToString
        If IsWellKnownStringMethod(MemberName) Then
            Dim tName As String = TypeName()
            ' For these type names a string method is reached through ToString(). With beforeText
            ' "s = n." and afterText "Trim()", eIndex is 1 and afEnd is empty, so the line becomes
            ' "s = n.ToString().Trim()".
            If tName = "int" OrElse tName = "double" OrElse tName = "float" _
                     OrElse tName = "object" OrElse tName = "single" Then
                Dim eIndex As Integer = SearchTargetLineFor(afterText, MemberName, 1)
                If eIndex > 0 Then
                    Dim bt As String = beforeText
                    Dim afEnd As String = If(afterText.Length > 1, Microsoft.VisualBasic.Left(afterText, eIndex - 1), "")
                    Dim newt As String = _
                             bt & afEnd & "ToString()." & Microsoft.VisualBasic.Mid(afterText, eIndex)
                    Fixed = True
                    Return newt
                End If
            End If
        End If
        
        ' In a Sub with a Handles clause, an object-typed sender or e.Item is cast to Control so
        ' the member resolves. IdentifierLengthBackwards counts the trailing qualifier with its
        ' dot, and both "sender." and "e.Item." are seven characters long, which the length test
        ' checks before the text comparison.
        If TypeName() = "object" Then
            If Not lLine Is Nothing Then
                If Not lLine.ContainingRoutineLine Is Nothing AndAlso lLine.ContainingRoutineLine.IsSubLine Then
                    Dim handlesClauses As HandlesClauseTokenCollection = CType(lLine.ContainingRoutineLine, vbtocs.SubLine).HandlesClauses
                    If Not handlesClauses Is Nothing AndAlso handlesClauses.ContentsCount > 0 Then
                        Dim bLength As Integer = IdentifierLengthBackwards(beforeText)
                        If bLength = 7 AndAlso Microsoft.VisualBasic.Right(beforeText, bLength) = "sender." Then
                            '== break in two for purposes of CorrectControlMethodCase
                            If CorrectControlMethodCase() <> "" Then
                                Dim newt As String = _
                                    If(beforeText.Length = 7, "", Microsoft.VisualBasic.Left(beforeText, beforeText.Length - 7)) _
                                    & "((Control) sender)." & afterText
                                Fixed = True
                                Return newt
                            End If

                        ElseIf bLength = 7 AndAlso Microsoft.VisualBasic.Right(beforeText, bLength) = "e.Item." _
                                AndAlso MemberName() = "Tag" Then
                            '== for a DataGridView control on a dialog

                            Dim newt As String = _
                                If(beforeText.Length = 7, "", Microsoft.VisualBasic.Left(beforeText, beforeText.Length - 7)) _
                                & "((Control) e.Item)." & afterText
                            Fixed = True
                            Return newt
                        End If
                    End If
                End If
            End If
        End If
        
        '-------------------------------------------------------
        '   First check two cases where the problem identified
        '   in this msg doesn't say what is wrong. First check
        '   the well-known cases where a method should or
        '   shouldn't have the parens
        '-------------------------------------------------------

        If IsWellKnownDefaultProperty() AndAlso FixDefaultProperty(newLine) Then
            Fixed = True
            Return newLine.ToString

        Else
            If TypeName() = "object" Then
                ' These two members on an object-typed value are handed to ProcessLateBinding. Its
                ' result is returned as it is, and Fixed is not set here.
                Select Case MemberName.ToUpper
                    Case "WRITEPROPERTY", "GENERATECODEFROMCOMPILEUNIT"
                        Return ProcessLateBinding()
                End Select
            End If

            '== trim "My.Resources.Resources." to handle resources
            If TypeName() = "My.Resources.Resources" OrElse TypeName() = "Resources" Then
                ' A resource member starting with "_" is fixed by dropping the first character of
                ' afterText, which is that underscore when afterText starts at the member.
                If Microsoft.VisualBasic.Left(MemberName, 1) = "_" Then
                    Fixed = True
                    newLine.Append(beforeText)
                    newLine.Append(Microsoft.VisualBasic.Mid(afterText, 2))
                    Return newLine.ToString
                End If
            End If
            
            
            ' The whole trimmed error text must match, so a "Default" member on any other type
            ' does not come here.
            If ErrorText.Trim = "'System.Windows.Forms.Form' does not contain a definition for 'Default'" Then
                Fixed = True
                Return QualifyFormNameForDefault()
            End If

            '-------------------------------------------------------
            '   First deal with a couple of well-known cases that
            '   can be automatically fixed.
            '-------------------------------------------------------
           
            
            If MemberName = "returnValue" Then
                Dim rLine As vbtocs.RoutineLineAbstract = lLine.ContainingRoutineLine
                newLine.Append(beforeText)
                endIndex = InStr(LineAfterColumn, "." & MemberName)
                If endIndex <> 0 Then
                    newLine = New StringBuilder(LineBeforeColumn())
                    afterText = LineAfterColumn()
                    newLine.Append(Microsoft.VisualBasic.Left(afterText, endIndex))
                    newLine.Append(rLine.Name.ToTargetLanguage(""))
                    Try
                        '== Should always work, but will throw an exception if the assumption is wrong 
                        newLine.Append(Microsoft.VisualBasic.Mid(afterText, endIndex + MemberName.Length + 1))
                    Catch
                        '== We can live with the incorrect code and the compiler error
                    End Try
                    Fixed = True
                    Return newLine.ToString
                End If
            End If

            '== If the text ends in ".", the object name was renamed
            If beforeText Like "*." AndAlso Not LogicalLine() Is Nothing Then
                '== However, we need to check whether the problem
                '   is we've got two identifiers that have the same 
                '   name but differ in case.

                Dim candidate As String = Microsoft.VisualBasic.Right(beforeText, _
                         IdentifierLengthBackwards(beforeText))
                ' The backward length includes the dot, so the last character is removed to leave
                ' the bare name.
                candidate = Microsoft.VisualBasic.Left(candidate, candidate.Length - 1)
                Dim lRoutine As RoutineLineAbstract = LogicalLine.ContainingRoutineLine
                ' The routine's identifier table is keyed by upper-case name.
                If Not lRoutine Is Nothing AndAlso lRoutine.Identifiers.ContainsIdentifier(candidate.ToUpper) Then

                    Dim sameNamed As SameNamedIdentifierTokenCollection = _
                            CType(lRoutine.Identifiers.Item(candidate.ToUpper), SameNamedIdentifierTokenCollection)
                    ' Only a single same-named token that is a variable is used, and its target
                    ' spelling must equal the candidate ignoring case but not exactly. For
                    ' beforeText "y = myObj." and a variable declared as MyObj, the line becomes
                    ' "y = MyObj." followed by afterText.
                    If sameNamed.ContentsCount = 1 Then
                        Dim candidateToken As Token = sameNamed.Contents(0)
                        If candidateToken.IsVariableNameToken Then
                            Dim t2 As String = CType(candidateToken, IdentifierToken).ToTargetLanguage("")
                            If Not t2 = candidate AndAlso t2.ToUpper = candidate.ToUpper Then
                                Dim newt As String = ""
                                ' When beforeText holds only the qualifier and its dot, the prefix
                                ' stays empty.
                                If beforeText.Length > candidate.Length + 1 Then
                                    newt = Microsoft.VisualBasic.Left(beforeText, beforeText.Length - candidate.Length - 1)
                                End If
                                newt = newt & t2 & "." & afterText
                                Fixed = True
                                '== Don't log, because this is same sort of error
                                Return newt
                            End If
                        End If
                    End If
                End If
                Dim withLine As WithLine = LogicalLine.ContainingWithLine
                If Not withLine Is Nothing Then
                    ' The With expression's target text is taken as the qualifier's spelling, with
                    ' the same case-only difference test and the same splice as the routine check
                    ' above.
                    Dim t2 As String = CType(withLine.Expression, StatementTokenCollection).ToTargetLanguage("")
                    If t2.ToUpper = candidate.ToUpper AndAlso Not t2 = candidate Then
                        Dim newt As String = ""
                        If beforeText.Length > candidate.Length + 1 Then
                            newt = Microsoft.VisualBasic.Left(beforeText, beforeText.Length - candidate.Length - 1)
                        End If
                        newt = newt & t2 & "." & afterText
                        Fixed = True
                        '== Don't log, because this is same sort of error as bad case
                        Return newt
                    End If
                End If
                
            End If

            ' If the line already contains the ChangeCase form of the identifier at the start of
            ' afterText, ChangeCase is applied to all of afterText. Text starting with "value." or
            ' "_" is excluded so that it reaches the later checks.
            If Not lLine Is Nothing AndAlso InStr(lLine.Text, ChangeCase(IdentifierStartingAt(afterText))) > 0 _
                AndAlso Not afterText Like "value.*" AndAlso Not afterText Like "_*" Then
                Fixed = True
                Return beforeText & ChangeCase(afterText)
                
            End If

            '== this case is where the mbr is accessed but is missing the 
            '   object name to the left of the dot
            If Not LogicalLine() Is Nothing Then
                '== first we check whether the problem is we've got two identifiers
                '   with the same name but different case
                Dim candidate As String = Microsoft.VisualBasic.Right(LineBeforeColumn(), _
                             IdentifierLengthBackwards(LineBeforeColumn)) _
                             & IdentifierStartingAt(LineAfterColumn)
                ' The qualifier with its dot, plus the identifier after the column, is looked up
                ' case-insensitively in the logical line, and the line's own spelling is spliced
                ' in. For LineBeforeColumn "z = foo." and LineAfterColumn "Bar()", with "Foo.Bar"
                ' in the logical line, the candidate is "z = Foo.Bar()". It is only offered
                ' through AddAvailableLine and does not end the method.
                Dim i As Integer = InStr(LogicalLine.Text.ToUpper, candidate.ToUpper)
                If i > 0 Then
                    Dim newLine2 As New StringBuilder
                    Dim replacee As String = Mid(LogicalLine.Text, i, candidate.Length)
                    newLine2.Append(Microsoft.VisualBasic.Left(LineBeforeColumn, LineBeforeColumn.Length _
                           - IdentifierLengthBackwards(LineBeforeColumn)))
                    newLine2.Append(replacee)
                    newLine2.Append(Microsoft.VisualBasic.Mid(LineAfterColumn, IdentifierLength(LineAfterColumn) + 1))
                    If newLine2.ToString <> LineText Then AddAvailableLine(newLine2.ToString)
                End If
            End If

            ' This call covers the shapes the earlier, well-known-only call skipped: a string
            ' method on an object, and a member written directly before "[".
            If FixDefaultProperty(newLine) Then
                Fixed = True
                Return newLine.ToString
            End If
            Dim identStart As Integer = IdentifierPos()
            Dim memName As String = MemberName()
            Dim ltext As String = LineText()

            ' A space between the member and its argument list is removed, so identLine starts
            ' with the member followed directly by "(". For "a.Foo (1)" with identStart 3, ltext
            ' becomes "a.Foo(1)".
            If identStart > 0 AndAlso Mid(ltext, identStart) Like memName & " (*" Then
                ltext = Microsoft.VisualBasic.Left(ltext, identStart + memName.Length - 1) _
                         & Microsoft.VisualBasic.Mid(ltext, identStart + memName.Length + 1)
            End If
            Dim identLine As String = ""
            If identStart > 0 Then identLine = Mid(ltext, identStart)

            '-------------------------------------------------------
            '   Now check general cases by looking at composition
            '   of name. Preference is given to parts of the name
            '   that have both a namespace name and type name
            '-------------------------------------------------------


            '=== vbtocs may rename an identifier, so we need to give the CSC idnt a chance
            If FixWellKnownCases(newLine, ltext, identLine) Then
                Fixed = True
                Return newLine.ToString
            End If


            '== Now check to see if name exists with "namespace." followed by "name "
            '   That's the only way we can know if it's a namespace name.
            endIndex = InStrLast(LineAfterColumn(), MemberName())
            ' InStrLast finds the last occurrence of the member after the column, and ChangeCase
            ' is applied to its first character only. The result is an extra candidate, not a
            ' return.
            If endIndex > 0 Then
                '== This should always be true but we add this condition for safety
                afterText = LineAfterColumn()
                newLine = New StringBuilder
                newLine.Append(LineBeforeColumn())
                Mid(afterText, endIndex, 1) = ChangeCase(Microsoft.VisualBasic.Mid(afterText, endIndex, 1))
                newLine.Append(afterText)
                AddAvailableLine(newLine.ToString)
            End If

            '== Now check to see if name exists as fully qualifed
            '   type name
            endIndex = InStr(CompleteIdentifierName, ".")
            If endIndex > 0 Then
                newLine = New StringBuilder
                newLine.Append(LineBeforeColumn() & _
                         Microsoft.VisualBasic.Mid(LineAfterColumn(), endIndex + 1))
            End If

            '== Now check to see if name exists as Module containing mbr
            '   and the member name matches
            If LineBeforeColumn() Like "*." Then
                newLine = New StringBuilder

                newLine.Append(LineBeforeColumn().Substring(0, LineBeforeColumn.Length - IdentifierLengthBackwards(LineBeforeColumn)))
                newLine.Append(ChangeCase(LineBeforeColumn.Substring(LineBeforeColumn.Length - _
                         IdentifierLengthBackwards(LineBeforeColumn)).Trim))
                newLine.Append(LineAfterColumn)


            End If

            '== But there are some cases where the compiler gives false errs and tries to fix case
            '   so we check if CompilerName matches except for case

            If Not Me.Project Is Nothing AndAlso Not Project.AllIdentifiers Is Nothing _
                    AndAlso Me.Project.AllIdentifiers.ContainsIdentifier(MemberName()) Then
                ' This check uses the project-wide identifier table. When the member has exactly
                ' one declaration, a variable or constant whose target spelling differs, the last
                ' occurrence after the column gets that spelling. For "cfg.maxCount)" and target
                ' "MaxCount", endIndex is 5 and the line ends in "cfg.MaxCount)".
                Dim iCol As SameNamedIdentifierTokenCollection = _
                        Me.Project.AllIdentifiers.Contents(MemberName.ToUpper)
                If iCol.ContentsCount = 1 AndAlso iCol.First.IsVariableConstantNameToken Then
                    Dim newMbr As String = iCol.First.ToTargetLanguage("")
                    If newMbr <> memName Then
                        '== now find the place in the line to fix
                        endIndex = InStrLast(LineAfterColumn(), MemberName())
                        If endIndex > 0 Then
                            afterText = LineAfterColumn()
                            newLine = New StringBuilder
                            newLine.Append(LineBeforeColumn())

                            ' The member text is replaced whole by newMbr, so names of any length,
                            ' such as a change of case or a rename, are written in full.
                            afterText = Microsoft.VisualBasic.Left(afterText, endIndex - 1) & newMbr _
                                     & Microsoft.VisualBasic.Mid(afterText, endIndex + memName.Length)
                            newLine.Append(afterText)
                            Fixed = True
                            Return newLine.ToString
                        End If
                    End If

                End If
                
            End If
            '== Next check for common case of incorrect case
            If IsRenamedTerm(memName) Then newTerm = UnrenameTerm(memName) Else newTerm = memName & "_Renamed"
            ' newTerm, set just above, toggles the suffix: "Total_Renamed" becomes "Total" and
            ' "Total" becomes "Total_Renamed".
            newLine = New StringBuilder
            FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename
            ' The prefix up to the member is kept, qualifier included, and newTerm takes the
            ' member's place.
            If identStart > 1 Then
                newLine.Append(Microsoft.VisualBasic.Left(ltext, identStart - 1) & newTerm)
            End If
            ' When anything follows the member, the value returned comes from the base class
            ' FixLine, not from newLine.
            If identLine.Length - memName.Length > 0 Then
                newLine.Append(Microsoft.VisualBasic.Right(identLine, identLine.Length - memName.Length))
                Fixed = True
                Return MyBase.FixLine()
            End If

            ' Nothing follows the member, so newLine already holds the whole line with the
            ' qualifier kept and the member renamed.
            If identStart > 1 Then
                Fixed = True
                Return newLine.ToString
            End If
            ' This is reached only when identStart is 0 or 1. CorrectTerm needs identStart above
            ' 2, so it returns ltext unchanged and leaves newLine and Fixed alone.
            Return CorrectTerm(newTerm, newLine, ltext, identLine)
        End If
        
    End Function

    ''' <summary>
    ''' Looks the reported type up by name in each project reference. On the first member whose name
    ''' matches ignoring case, it writes the line with that spelling into newLine through
    ''' CorrectTerm and returns True. A reference whose assembly or type lookup throws is skipped as
    ''' if the type were absent.
    ''' </summary>
    Private Function FixCase(ByRef newLine As StringBuilder, _
      ByVal lineText As String, ByVal identLine As String) As Boolean

        Dim t As Type
        Dim memName As String = MemberName()
        For Each asmRef As AssemblyReference In Me.Project.References.Contents
            Try
                t = asmRef(True).Assembly.GetType(TypeName())
            Catch ex As Exception
                t = Nothing
            End Try
            If Not IsNothing(t) Then
                Dim mbrs As System.Reflection.MemberInfo() = ModMain.GetMembers(t, System.Reflection.BindingFlags.Default)
                Dim m As System.Reflection.MemberInfo
                For Each m In mbrs
                    If m.Name.ToUpper = memName.ToUpper Then
                        FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case
                        CorrectTerm(m.Name, newLine, lineText, identLine)
                        Return True
                    End If
                    
                Next
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns True once it has chosen a rewrite and appended it to the caller's newLine. On False,
    ''' newLine is untouched, or cleared in the bracket case. Three shapes are tried in order: a
    ''' string method on an object, a member directly followed by "[", and a well-known default
    ''' property followed by "(".
    ''' </summary>
    Private Function FixDefaultProperty(ByRef newLine As StringBuilder) As Boolean

        Dim identStart As Integer = IdentifierPos()
        Dim memName As String = MemberName()
        Dim lineText As String = Me.LineText()
        ' This is the same space removal as in FixLine, so identLine starts with the member and
        ' its "(" directly.
        If identStart > 0 AndAlso Mid(lineText, identStart) Like memName & " (*" Then
            lineText = Microsoft.VisualBasic.Left(lineText, identStart + memName.Length - 1) _
                    & Microsoft.VisualBasic.Mid(lineText, identStart + memName.Length + 1)
        End If
        Dim identLine As String = ""
        If identStart > 0 Then identLine = Mid(lineText, identStart)
        ' Inserts "ToString()." before the member, so "o.Trim()" with identStart 3 becomes
        ' "o.ToString().Trim()".
        If TypeName() = "object" AndAlso IsStringMethod(memName) Then
            Dim newName As String = "ToString()." & memName
            FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case
            If identStart > 2 Then
                newLine.Append(Microsoft.VisualBasic.Left(lineText, identStart - 1) & newName)
                newLine.Append(Microsoft.VisualBasic.Right(identLine, identLine.Length - memName.Length))
                Fixed = True
            End If
            Return True
        End If

        ' The member name and its dot are removed so the brackets index the object itself. With "v
        ' = row.Item[k]" and identStart 9, the kept prefix is "v = row" and the result is "v =
        ' row[k]".
        If identStart > 2 AndAlso Mid(lineText, identStart + memName.Length, 1) = "[" Then
            newLine.Append(Microsoft.VisualBasic.Left(lineText, identStart - 2))
            newLine.Append(Microsoft.VisualBasic.Right(identLine, identLine.Length - memName.Length))
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0117_Remove_Default_Property_Name
            Return True
        ElseIf identStart > 2 AndAlso IsWellKnownDefaultProperty() AndAlso Mid(lineText, identStart + memName.Length, 1) = "(" Then
            ' s is the text after the member's opening parenthesis. The object name is kept, the
            ' dot and member are dropped, and "[" is written in their place.
            newLine.Append(Microsoft.VisualBasic.Left(lineText, identStart - 2) & "[")
            Dim s As String = Microsoft.VisualBasic.Right(identLine, identLine.Length - memName.Length - 1)
            Dim i As Integer
            Dim c As Char
            Dim parenCount As Integer = 0
            ' Nested parentheses are copied as they are. Only the parenthesis that closes the
            ' member's argument list, at depth -1, becomes "]". For s = "f(x))+1", the output
            ' after "r[" is "f(x)]+1". If that parenthesis is never found, nothing is kept and
            ' False is returned.
            For i = 0 To s.Length - 1
                c = s.Chars(i)
                If c = "("c Then
                    parenCount += 1
                    newLine.Append(c.ToString)
                ElseIf c = ")"c Then
                    parenCount -= 1
                    If parenCount = -1 Then
                        newLine.Append("]")
                        ' i counts from zero while Mid counts from one, so i + 2 is the first
                        ' character after the closing parenthesis.
                        newLine.Append(Microsoft.VisualBasic.Mid(s, i + 2))
                        FixMethod = ModFixMethod.FixMethod.CS0117_Replace_Parens_With_Brackets
                        Return True
                    Else
                        newLine.Append(c.ToString)
                    End If
                Else
                    newLine.Append(c.ToString)
                End If
            Next
            newLine.Clear()
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Maps known members to a corrected spelling or a qualified name. The first Select compares
    ''' names exactly and replaces the text across the line with TargetLineReplace, assigning a new
    ''' builder to the ByRef newLine. The later tables compare upper-case names and splice through
    ''' CorrectTerm, which appends to the builder the caller holds.
    ''' </summary>
    Private Function FixWellKnownCases(ByRef newLine As StringBuilder, _
      ByVal lineText As String, ByVal identLine As String) As Boolean

        Dim newMbr As String
        Dim memName As String = MemberName()

        Select Case memName
            Case "uritemplate"
                lineText = ModMain.TargetLineReplace(lineText, "uritemplate", "UriTemplate", 0)
                Fixed = True
                newLine = New StringBuilder(lineText)

                Return True

            Case "message"
                lineText = ModMain.TargetLineReplace(lineText, ".message", ".Message", 0)
                Fixed = True
                newLine = New StringBuilder(lineText)
                Return True

            Case "length"
                lineText = ModMain.TargetLineReplace(lineText, ".length", ".Length", 0)
                Fixed = True
                newLine = New StringBuilder(lineText)
                Return True

            Case "ShutDownStyle"
                lineText = ModMain.TargetLineReplace(lineText, ".ShutDownStyle", ".ShutdownStyle", 0)
                Fixed = True
                newLine = New StringBuilder(lineText)
                Return True

        End Select

        '== handle case where type name is MarshalAs attribute
        If TypeName() = "System.Runtime.InteropServices.MarshalAsAttribute" Then
            ' Named arguments of these two attributes are given their declared casing.
            Select Case MemberName.ToUpper
                Case "SIZECONST"
                    newMbr = "SizeConst"
                    CorrectTerm(newMbr, newLine, lineText, identLine)
                    Return True
            End Select
        End If

        '== handle case where type name is StructLayout attribute
        If TypeName() = "System.Runtime.InteropServices.StructLayoutAttribute" Then
            Select Case MemberName.ToUpper
                Case "PACK"
                    newMbr = "Pack"
                    CorrectTerm(newMbr, newLine, lineText, identLine)
                    Return True
            End Select
        End If


        ' Visual Basic helpers and constants are replaced with their qualified names through
        ' CorrectTerm, which also drops the qualifier written before the member.
        Select Case MemberName.ToUpper
            Case "HTTPSERVERUTILITY"

                ' The ".HttpServerUtility" text is removed from the line rather than corrected.
                lineText = ModMain.TargetLineReplace(lineText, ".HttpServerUtility", "", 0)
                Fixed = True
                newLine = New StringBuilder(lineText)
                Return True

            Case "MSGBOX"
                newMbr = "Interaction.MsgBox"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "IIF"
                newMbr = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "LEFT"
                newMbr = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "RIGHT"
                newMbr = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBOK"
                newMbr = "Microsoft.VisualBasic.Constants.vbOK"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBOKONLY"
                newMbr = "Microsoft.VisualBasic.Constants.vbOkOnly"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBOKCANCEL"
                newMbr = "Microsoft.VisualBasic.Constants.vbOkCancel"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBYES"
                newMbr = "Microsoft.VisualBasic.Constants.vbYes"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBNO"
                newMbr = "Microsoft.VisualBasic.Constants.vbNo"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBYESNO"
                newMbr = "Microsoft.VisualBasic.Constants.vbYesNo"

                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBCRLF"
                newMbr = "Microsoft.VisualBasic.Constants.vbCrLf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBFALSE"
                newMbr = "Microsoft.VisualBasic.Constants.vbFalse"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True

            Case "VBTRUE"
                newMbr = "Microsoft.VisualBasic.Constants.vbTrue"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

                CorrectTerm(newMbr, newLine, lineText, identLine)
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Replaces the qualifier, its dot and the member with term, keeps the text before the
    ''' qualifier and after the member, and sets Fixed. newLine is passed by value but is a
    ''' StringBuilder reference, so the caller sees the append. For "x = VB.Left(s, 2)" with
    ''' identStart 8 and typeLength 2 for "VB", the line becomes "x = Strings.Left(s, 2)". When
    ''' identStart is 2 or less, lineText is returned as given.
    ''' </summary>
    Private Function CorrectTerm(ByVal term As String, _
          ByVal newLine As StringBuilder, ByVal lineText As String, ByVal identLine As String) As String
        Dim identStart As Integer = IdentifierPos()
        Dim memName As String = MemberName()


        If identStart > 2 Then
            Dim typeLength As Integer = IdentifierLengthBackwards(Microsoft.VisualBasic.Left(lineText, identStart - 2))
            newLine.Append(Microsoft.VisualBasic.Left(lineText, identStart - 2 - typeLength) & term)
            newLine.Append(Microsoft.VisualBasic.Right(identLine, identLine.Length - memName.Length))
            Fixed = True
            Return newLine.ToString
        Else
            Return lineText
        End If
    End Function


    ''' <summary>
    ''' Returns True only for the member "Item" on DataRow or on any type name ending in
    ''' "Collection", the cases FixDefaultProperty turns into an indexer.
    ''' </summary>
    Private Function IsWellKnownDefaultProperty() As Boolean
        If TypeName() = "System.Data.DataRow" OrElse TypeName() Like "*Collection" Then
            If MemberName() = "Item" Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' LineBeforeColumn is expected to end with the form name and a dot, and tLength includes that
    ''' dot, so mName2 is the bare name. The first project class matching ignoring case supplies its
    ''' fully qualified name; otherwise the name is kept. For "  Form2." and a class in namespace
    ''' Ns, the result starts "Ns.Form2.", with the leading spaces dropped by Trim.
    ''' </summary>
    Private Function QualifyFormNameForDefault() As String
        Dim typeName As String = Me.LineBeforeColumn().Trim
        Dim tLength As Integer = IdentifierLengthBackwards(typeName)

        Dim mName2 As String = Microsoft.VisualBasic.Mid(typeName, typeName.Length - tLength + 1, tLength - 1)
        Try
            For Each cLine As vbtocs.ClassLine In Project.ClassLines.Contents
                If String.Compare(cLine.Name.Value, mName2, True) = 0 Then
                    mName2 = cLine.Name.FullyQualifiedName
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' A failure while reading the class list goes to HandleException, and the unqualified
            ' name is used.
            HandleException(ex)
        End Try


        Return If(typeName.Length > tLength, Microsoft.VisualBasic.Left(typeName, typeName.Length - tLength), "") _
            & mName2 & "." & Me.LineAfterColumn

    End Function

    
    ''' <summary>
    ''' Rewrites the member in a second pass. It tries a short table of helper names, then a
    ''' case-insensitive match against members of the type found by reflection in the project
    ''' references, then dropping the first part of a dotted name after the column, and finally the
    ''' "_Renamed" toggle. Without a member position it defers to the base class FixLine.
    ''' </summary>
    Public Overrides Function RefixLine() As String
        Dim identStart As Integer = IdentifierPos()
        Dim memName As String = MemberName()
        If IdentifierPos() < 1 Then
            Return MyBase.FixLine
        End If
        Dim lineText As String = Me.LineText()
       
        Dim identLine As String = Mid(lineText, identStart)
        Dim newLine As New StringBuilder
        Dim newTerm As String
        Select Case MemberName.ToUpper
            Case "MSGBOX"
                newTerm = "Interaction.MsgBox"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

            Case "IIF"
                newTerm = "Interaction.IIf"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

            Case "LEFT"
                newTerm = "Strings.Left"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case

            Case "RIGHT"
                newTerm = "Strings.Right"
                FixMethod = ModFixMethod.FixMethod.CS0117_Well_Known_Case


            Case Else
                Dim t As Type
                For Each asmRef As AssemblyReference In Me.Project.References.Contents
                    Try
                        t = asmRef(True).Assembly.GetType(TypeName())
                    Catch ex As Exception
                        t = Nothing
                    End Try
                    If Not IsNothing(t) Then
                        Dim mbrs As System.Reflection.MemberInfo() = ModMain.GetMembers(t, System.Reflection.BindingFlags.Default)
                        Dim m As System.Reflection.MemberInfo
                        For Each m In mbrs
                            If m.Name.ToUpper = memName.ToUpper Then
                                newTerm = m.Name

                                FixMethod = ModFixMethod.FixMethod.CS0117_Bad_Case

                                ' Jumps past the remaining fallbacks to the shared splice, using
                                ' the reflected spelling.
                                GoTo CorrectName
                            End If
                        Next
                    End If
                Next

                '== this is probably a case of Imports and fully qualified type name.
                '   However, vbtocs may make the fully qualified type name incorrect.

                Dim endIndex As Integer = InStr(CompleteIdentifierName, ".")
                ' The text of the identifier after the column up to its first dot is dropped, so
                ' "Mod1.Foo(x)" after the column becomes "Foo(x)".
                If endIndex > 0 Then
                    newLine.Append(LineBeforeColumn() & _
                             Mid(LineAfterColumn(), endIndex + 1))
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.CS0117_Incorrect_Module_Prefix
                    Return newLine.ToString
                End If

                If IsRenamedTerm(memName) Then
                    newTerm = UnrenameTerm(memName)
                Else

                    newTerm = memName & "_Renamed"
                End If
                FixMethod = ModFixMethod.FixMethod.CS0117_Name_Rename

        End Select

CorrectName:
        ' Unlike CorrectTerm, this splice keeps everything before the member, qualifier and dot
        ' included. For "a.Foo(x)" with newTerm "Foo_Renamed", the result is "a.Foo_Renamed(x)".
        newLine.Append(Microsoft.VisualBasic.Left(lineText, identStart - 1) & newTerm)
        newLine.Append(Microsoft.VisualBasic.Right(identLine, identLine.Length - memName.Length))
        Fixed = True

        Return newLine.ToString
    End Function

    ''' <summary>
    ''' Callers check IsRenamedTerm first, and the last eight characters, the length of "_Renamed",
    ''' are cut off.
    ''' </summary>
    Private Function UnrenameTerm(ByVal term As String) As String
        Return Microsoft.VisualBasic.Left(term, term.Length - "_Renamed".Length)
    End Function

    Private Function IsRenamedTerm(ByVal term As String) As Boolean
        ' The length test keeps shorter names from matching. A name that is exactly "_Renamed"
        ' still counts, and UnrenameTerm would then return an empty string.
        If term.Length < "_Renamed".Length Then
            Return False
        ElseIf Microsoft.VisualBasic.Right(term, "_Renamed".Length) = "_Renamed" Then
            Return True
        Else
            Return False
        End If
    End Function

    '------------------------------------------------------------------------
    ' Retrieve information about message
    '------------------------------------------------------------------------

    Protected Overrides Function MemberName() As String
        ' Words of the error text are counted from zero. For "'T' does not contain a definition
        ' for 'M'", word 7 is the member position and word 0, used by TypeName, is the type
        ' position.
        Return ErrorTextWord(7)
    End Function

    Private Function CompleteIdentifierName() As String
        Dim s As String = LineAfterColumn()
        ' Callers search this result for a dot to find a leading qualifier.
        Return Microsoft.VisualBasic.Left(s, IdentifierLength(s))
    End Function

    Protected Overrides Function TypeName() As String
        Return ErrorTextWord(0)
    End Function

    ''' <summary>
    ''' Returns the 1-based position of the member in LineText, or 0. If the term at the error
    ''' column is the member, the column itself is returned. Otherwise the position after the first
    ''' dot at parenthesis depth 0 is used, when that dot is followed by the whole member name and
    ''' then the end of text or a character that is not a letter or digit.
    ''' </summary>
    Private Function IdentifierPos() As Integer
        If Column() = 0 Then Return 0
        Dim afterColumn As String = Microsoft.VisualBasic.Mid(LineText, Column)
        If IsNothing(afterColumn) Then Return 0

        Dim i As Integer
        Dim symbol As String
        Dim parenLevel As Integer = 0
        Dim memName As String = MemberName()
        If memName = FirstTerm(IdentifierStartingAt(afterColumn)) Then
            Return Column()
        End If
        For i = 1 To afterColumn.Length
            symbol = Mid(afterColumn, i, 1)
            If symbol = "(" Then
                parenLevel += 1
            ElseIf symbol = ")" Then
                parenLevel -= 1
            ElseIf symbol = "." Then
                ' Chars is zero-based, so index i + memName.Length is the character right after
                ' the member.
                If parenLevel = 0 AndAlso Mid(afterColumn, i + 1, memName.Length) = memName _
                      AndAlso (i + memName.Length >= afterColumn.Length _
                      OrElse Not Char.IsLetterOrDigit(afterColumn.Chars(i + memName.Length))) Then
                    ' Character i of afterColumn sits at Column + i - 1, so the member begins at i
                    ' + Column. For LineText "x = a(b.Foo).Foo + 1" and column 5, the dot inside
                    ' the parentheses is skipped, the dot at i = 9 matches, and 14 is returned.
                    Return i + Column()
                End If

            End If
        Next
        Return 0
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0117"
    End Function

    End Class
