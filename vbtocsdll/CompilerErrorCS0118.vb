Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0118
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ce As CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim ks, ls, lsFixed, lsLeft, ksName, ksIdentifier As String
        ' ls holds the trimmed text before the column and lsFixed the trimmed text from the column
        ' on. lsLeft holds the last IdentifierLengthBackwards(ls) characters of ls.
        ls = Me.LineBeforeColumn.Trim
        lsFixed = Me.LineAfterColumn.Trim
        lsLeft = Right(ls, IdentifierLengthBackwards(ls))
        Dim fAwaitPresent As Boolean = False
        Dim asTerm() As String
        Dim ksTerm As String
        'special case: check if this is actually a function declaration from a parameter => then we want the return variable name
        asTerm = Split(Identifier, ".")
        ksTerm = asTerm(UBound(asTerm))
        If IdentifierReferenceTokensFor(ksTerm).Count > 0 Then
            'first if not the type name, check if it is the function name, whose instances we would need to replace with "returnValue"
            If Not Me.LogicalLine Is Nothing Then
                Dim lrl As RoutineLineAbstract = Me.LogicalLine.ContainingRoutineLine
                If Not lrl Is Nothing Then
                    If lrl.IsFunctionLine OrElse lrl.IsPropertyLine Then
                        ' The names are compared case-insensitively. A match means the error names
                        ' the routine being converted, so the reference becomes its return
                        ' variable.
                        If lrl.Name.ToTargetLanguage("").ToUpper = ksTerm.ToUpper Then
                            ks = ls & "returnValue" & Mid(lsFixed, ksTerm.Length + 1)
                            Fixed = True
                            Return ks
                        End If
                    End If
                End If
            End If
        End If
        ksIdentifier = Left(lsFixed, IdentifierLength(lsFixed))
        If Not Me.LogicalLine Is Nothing Then
            If Not Me.LogicalLine.ContainingRoutineLine Is Nothing Then
                ' A name that follows a dot is a member access, so local declarations are not
                ' searched.
                If Not ls Like "*." Then
                    Dim lrl As RoutineLineAbstract = Me.LogicalLine.ContainingRoutineLine
                    For Each lll As VariableDeclarationLine In lrl.AllVariableDeclarationLines.Contents
                        For Each lvc As VariableConstantDefinition In lll.Definitions.Contents
                            ksName = lvc.Name.ToTargetLanguage("")
                            ' Only a match that differs in case alone counts. For example, a local
                            ' "count" matches "Count" on the line, while an exact match is
                            ' skipped.
                            If ksName.ToUpper = ksIdentifier.ToUpper AndAlso ksName <> ksIdentifier Then
                                Fixed = True
                                ks = ls
                                ' Both sides were trimmed, so a space is restored unless ls ends
                                ' in "." or "(". For example, "x =" and "Count + 1" with local
                                ' "count" give "x = count + 1".
                                If Not ls Like "*." AndAlso Not ls Like "*(" Then
                                    ks &= " "
                                End If
                                ks &= ksName & Mid(lsFixed, ksName.Length + 1)
                                FixMethod = ModFixMethod.FixMethod.CS0118_Change_Case_1
                                Return ks
                            End If
                        Next
                    Next
                End If
            End If
        End If
        ' fAwaitPresent blocks the case-change branch below when the word before the column is an
        ' await that the line also holds as a token.
        If Not Me.LogicalLine Is Nothing AndAlso Me.LogicalLine.Tokens.AnyTokenIs(GetType(AwaitToken)) AndAlso lsLeft = "await" Then
            fAwaitPresent = True
        End If
        Dim ki As Integer = 0
        If Not Me.LogicalLine Is Nothing Then
            ' The search is case-insensitive and 1-based, and gives 0 if lsLeft does not occur in
            ' the logical line text.
            ki = InStr(Me.LogicalLine.Text.ToUpper, lsLeft.ToUpper)
        End If
        ' The branch needs all of these: lsLeft starts with a letter, it occurs in the logical
        ' line, and ChangeCase(lsLeft) equals the spelling found at that position. It also rejects
        ' "return", "base." and await.
        If lsLeft.Length > 0 AndAlso Char.IsLetter(lsLeft(0)) AndAlso ki > 0 AndAlso ChangeCase(lsLeft) = Mid(Me.LogicalLine.Text, ki, lsLeft.Length) AndAlso ls <> "return" AndAlso lsLeft <> "base." AndAlso Not fAwaitPresent Then 'we assume to be a type name
            If lsLeft = "new" Then
                'here we have a different flavor of the error
                Fixed = True
                ' After "new", ChangeCase is applied to the text after the column instead of to
                ' the preceding word.
                ks = ls & " " & ChangeCase(lsFixed)
                FixMethod = ModFixMethod.FixMethod.CS0118_Change_Case_1
                Return ks 'get out
            End If
            ' ks is ls without its trailing word, and lsModifier is that word. The word is passed
            ' through ChangeCase and joined directly to lsFixed.
            ks = Left(ls, ls.Length - IdentifierLengthBackwards(ls))
            Dim lsModifier As String = Mid(ls, ks.Length + 1)
            If lsModifier <> "is" AndAlso lsModifier <> "in" Then
                ' The query keywords are excluded only for projects that report VS2008 or later.
                ' When CurrentProject is Nothing, that exclusion does not apply.
                If CurrentProject Is Nothing OrElse Not CurrentProject.IsVS2008OrGreater() OrElse (lsModifier <> "where" AndAlso lsModifier <> "select" AndAlso lsModifier <> "from" AndAlso lsModifier <> "orderby") Then
                    Fixed = True
                    ks &= ChangeCase(lsModifier)
                    ks &= lsFixed
                    FixMethod = ModFixMethod.FixMethod.CS0118_Change_Case_2
                    Return ks
                End If
            End If
        End If
        ' Both kind words come from fixed word positions in the error text; see DenotesName and
        ' ExpectedName.
        Dim lsDenotes As String = DenotesName()
        Dim lsExpected As String = ExpectedName()
        If lsDenotes = "property" OrElse lsDenotes = "variable" OrElse lsDenotes = "field" Then
            If lsExpected = "method" Then
                Fixed = True
                Return FixFoundPropertyWhereMethodWasExpected() 'get out
            End If
        End If
        ' Pairs not listed here go to MyBase.FixLine. FixFoundNamespaceWhereVariableWasExpected
        ' can return Nothing.
        If lsDenotes = "property" AndAlso lsExpected = "class" Then
            ks = FixFoundPropertyWhereClassWasExpected()
        ElseIf lsDenotes = "field" AndAlso lsExpected = "class" Then
            ks = FixFoundFieldWhereClassWasExpected()
        ElseIf lsDenotes = "class" AndAlso lsExpected = "variable" Then
            ks = FixFoundClassWhereVariableWasExpected()
        ElseIf lsDenotes = "namespace" AndAlso lsExpected = "type" Then
            ks = FixFoundNamespaceWhereTypeWasExpected()
        ElseIf lsDenotes = "namespace" AndAlso lsExpected = "variable" Then
            ks = FixFoundNamespaceWhereVariableWasExpected()
        Else
            ks = MyBase.FixLine
        End If
        Return ks
    End Function

    Private Function FixFoundNamespaceWhereVariableWasExpected() As String
        Dim lsAfter As String = LineAfterColumn()
        Dim ki As Integer = SearchTargetLineFor(lsAfter, Identifier, 1)
        ' Applies only when the identifier is found and immediately followed by "()", which is
        ' removed. For example, lsAfter "Ns() + 1" with ki 1 gives "Ns + 1".
        If ki > 0 AndAlso Mid(lsAfter, ki + Identifier.Length) Like "()*" Then
            Dim lsFixed As String = LineBeforeColumn() & Left(lsAfter, ki + Identifier.Length - 1)
            If lsAfter.Length > ki + Identifier.Length + 1 Then
                lsFixed &= Mid(lsAfter, ki + Identifier.Length + 2)
            End If
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0118_Namespace_Where_Variable_Was_Expected
            Return lsFixed
        End If
        ' Returns Nothing rather than the base rewrite when the pattern is absent.
        Return Nothing
    End Function

    Private Function FixFoundClassWhereVariableWasExpected() As String
        Dim lsAfter As String = LineAfterColumn()
        ' The first ")" after the column is taken as the end of a cast such as "(Foo)x".
        Dim ki As Integer = InStr(lsAfter, ")")
        If ki = 0 Then
            Return MyBase.FixLine
        Else
            Dim lsExpression As String = ExpressionStartingAt(Mid(lsAfter, ki + 1))
            If lsExpression = "" Then
                Return MyBase.FixLine
            Else
                ' Wraps the expression after the cast in parentheses. For example, lsAfter
                ' "Foo)x;" gives ki 4 and expression "x", producing "Foo) (x);". The length
                ' arithmetic assumes lsExpression starts right after ")".
                Dim lsFixed As String = LineBeforeColumn() & Left(lsAfter, ki) & " (" & Trim(lsExpression) & ")" & Right(lsAfter, lsAfter.Length - ki - lsExpression.Length)
                Fixed = True
                FixMethod = ModFixMethod.FixMethod.CS0118_Class_Where_Variable_Was_Expected
                Return lsFixed
            End If
        End If
    End Function

    Private Function FixFoundFieldWhereClassWasExpected() As String
        Dim lsBefore As String = Trim(LineBeforeColumn())
        ' The length check keeps Right safe on short text. A trailing " is" becomes " == ", so "if
        ' (a is" with "B)" gives "if (a == B)".
        If Len(lsBefore) > 2 AndAlso Right(lsBefore, 3) = " is" Then
            Dim lsFixed As String = Left(lsBefore, Len(lsBefore) - 3) & " == " & LineAfterColumn()
            FixMethod = ModFixMethod.FixMethod.CS0118_Field_Where_Class_Was_Expected
            Fixed = True
            Return lsFixed
        Else
            Return MyBase.FixLine
        End If
    End Function

    Private Function FixFoundPropertyWhereMethodWasExpected() As String
        'special case for ms listview control:
        If Identifier() = "AxMSComctlLib.AxListView.ColumnHeaders" Then
            Dim lsAfter As String = LineAfterColumn()
            If lsAfter Like "ColumnHeaders(*" Then
                Fixed = True
                FixMethod = ModFixMethod.FixMethod.CS0118_Special_Case
                Return LineBeforeColumn() & "ColumnHeaders.get_Item(" & Mid(lsAfter, 15)
            End If
        ElseIf Identifier() Like "C1.Win.C1FlexGrid.C1FlexGridBase.*" Then
            Dim lsFixed As String = ""
            ' An assignment becomes a set_ call with the value as the last argument. For example,
            ' "Cell(1, 2) = v;" finds ki 10 and gives "set_Cell(1, 2, v);". The final character is
            ' replaced on the assumption that it is the statement terminator.
            If LineAfterColumn() Like "* = *" Then
                lsFixed = LineBeforeColumn() & "set_"
                Dim ki As Integer = InStr(LineAfterColumn(), ") = ")
                If ki > 0 Then
                    lsFixed &= Left(LineAfterColumn(), ki - 1)
                    lsFixed &= ", " & Mid(LineAfterColumn(), ki + 4)
                    lsFixed = Left(lsFixed, lsFixed.Length - 1) & ");"
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.CS0118_Special_Case
                    Return lsFixed
                End If
            Else
                Fixed = True
                FixMethod = ModFixMethod.FixMethod.CS0118_Special_Case
                ' A read becomes a get_ call prefixed to the text after the column.
                lsFixed = LineBeforeColumn() & "get_" & LineAfterColumn()
                Return lsFixed
            End If
        End If

        Dim ls As String = LineText()
        If ls.Trim = "" OrElse Column() = 0 Then
            Return MyBase.FixLine
        End If
        Dim lsAfter2 As String = Mid(ls, Column())
        Dim ki2 As Integer = InStr(lsAfter2, "(")
        Dim lsb As New System.Text.StringBuilder
        If ki2 = 0 Then
            Return MyBase.FixLine
        End If
        ' An empty argument list is dropped, so "Count()" becomes "Count".
        If Mid(lsAfter2, ki2 + 1, 1) = ")" Then
            lsb.Append(Left(ls, Column() - 1))
            lsb.Append(Left(lsAfter2, ki2 - 1))
            lsb.Append(Mid(lsAfter2, ki2 + 2))
            FixMethod = ModFixMethod.FixMethod.CS0118_Property_Where_Method_Was_Expected_1
            Fixed = True
            Return lsb.ToString
        End If
        ' Otherwise the first "(" becomes "[" and its matching ")" becomes "]". kiDepth rises on
        ' nested "(" and the ")" that brings it to -1 is the match. For example, "Item(f(1))"
        ' becomes "Item[f(1)]".
        lsb.Append(Left(ls, Column() - 1))
        lsb.Append(Left(lsAfter2, ki2 - 1) & "[")
        Dim kiDepth As Integer = 0
        ' ki3 indexes Chars from 0, while ki2 is 1-based, so the loop starts just after the
        ' opening "(".
        For ki3 As Integer = ki2 To lsAfter2.Length - 1
            Dim ch As Char = lsAfter2.Chars(ki3)
            Select Case ch
                Case "("c : kiDepth += 1 : lsb.Append(ch.ToString)
                Case ")"c : kiDepth -= 1
                    If kiDepth = -1 Then
                        lsb.Append("]")
                        ' With 0-based ki3, Mid from ki3 + 2 is the text after the matched ")".
                        lsb.Append(Mid(lsAfter2, ki3 + 2))
                        Fixed = True
                        FixMethod = ModFixMethod.FixMethod.CS0118_Property_Where_Method_Was_Expected_2
                        Return lsb.ToString
                    End If
                    lsb.Append(ch.ToString)
                Case Else : lsb.Append(ch.ToString)
            End Select
        Next
        ' If no matching ")" is found, the text is returned with "[" unclosed and is still marked
        ' fixed.
        FixMethod = ModFixMethod.FixMethod.CS0118_Property_Where_Method_Was_Expected_4
        Fixed = True
        Return lsb.ToString
    End Function

    Private Function FixFoundPropertyWhereClassWasExpected() As String
        Return MyBase.FixLine
    End Function

    Private Function FixFoundNamespaceWhereTypeWasExpected() As String
        Dim lsFixed As String = LineBeforeColumn()
        ' Drops the first dotted segment of the identifier at the column, so "Ns.Type x" gives
        ' "Type x". The identifier starts at the column, so ki also indexes into LineAfterColumn.
        Dim ki As Integer = InStr(IdentifierStartingAt(LineAfterColumn), ".")
        If ki = 0 Then
            Fixed = False
            Return MyBase.FixLine
        Else
            lsFixed &= Mid(LineAfterColumn, ki + 1)
            Fixed = True
            FixMethod = ModFixMethod.FixMethod.CS0118_Namespace_Where_Type_Was_Expected
            Return lsFixed
        End If
    End Function

    Private Function Identifier() As String
        'assume that it is the first word
        Return ErrorTextWord(0)
    End Function

    Private Function DenotesName() As String
        ' Takes the fourth space-separated word with its quotes removed. It throws if the error
        ' text has fewer than four words.
        Dim ks As String = Replace(Split(ErrorText, " ")(3), "'", "")
        Return ks
    End Function

    Private Function ExpectedName() As String
        Dim asWords() As String = Split(ErrorText())
        Dim ks As String
        ' In the "but is used like a" wording the kind word is the last word; otherwise it is the
        ' seventh word.
        If InStr(ErrorText, "but is used like a ") > 0 Then
            ks = asWords(asWords.Length - 1)
        Else
            ks = asWords(6)
        End If
        ks = Replace(ks, "'", "")
        Return ks
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0118"
    End Function
End Class
