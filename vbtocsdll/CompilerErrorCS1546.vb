Public NotInheritable Class CompilerErrorCS1546
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim leftOfColumn As String
        Dim rightOfColumn As String
        Dim fixedLine As String

        leftOfColumn = LineBeforeColumn()
        rightOfColumn = LineAfterColumn()

        Dim pos As Integer

        ' Unlike CS1545, a "[" is used whenever present, and "(" is looked for only when there is
        ' none.
        pos = InStr(rightOfColumn, "[")
        If pos = 0 Then
            pos = InStr(rightOfColumn, "(")
            If pos = 0 Then
                If AccessorMethodName() = "get_GetFormatedText" Then
                    If Not Project Is Nothing AndAlso Project.VisualStudioVersion <> 0 Then
                        ' For a project with a nonzero VisualStudioVersion, the expression ending
                        ' in "." moves from the left part to the right part, so varName below is
                        ' its first dotted part.
                        If leftOfColumn.Length > 0 AndAlso Right(leftOfColumn, 1) = "." Then
                            Dim len As Integer

                            len = ExpressionLengthBackwards(leftOfColumn)
                            rightOfColumn = Right(leftOfColumn, len).Trim() & rightOfColumn
                            leftOfColumn = Left(leftOfColumn, leftOfColumn.Length - len).Trim()
                        End If
                    End If
                    Dim varName As String
                    varName = Split(rightOfColumn, ".")(0)
                    ' Example: left "s = " and right "m.X;", with ExpressionStartingAt returning
                    ' "m.X", give "s =  m.get_GetFormatedText(m.Text);".
                    fixedLine = leftOfColumn & " " & varName & "." & AccessorMethodName() & "(" & varName & ".Text)" & Mid(rightOfColumn, ExpressionStartingAt(rightOfColumn).Length + 1)
                    FixMethod = ModFixMethod.FixMethod.CS1546_FlexMaskEditBox
                Else
                    ' Example: left "n = o." and right "Count;" give "n = o.get_Count();" when
                    ' IdentifierLength returns 5.
                    fixedLine = LineBeforeColumn() & AccessorMethodName() & "()" & Mid(rightOfColumn, IdentifierLength(rightOfColumn) + 1)
                    FixMethod = ModFixMethod.FixMethod.CS1546_No_Args
                End If
                Fixed = True
                Return fixedLine
            End If
        Else
            Mid(rightOfColumn, pos, 1) = "("

            Dim bracketLevel As Integer

            bracketLevel = 0
            For index As Integer = pos To rightOfColumn.Length - 1
                Dim ch As Char

                ch = rightOfColumn.Chars(index)

                If ch = "[" Then bracketLevel = bracketLevel + 1
                If ch = "]" Then
                    bracketLevel = bracketLevel - 1
                    If bracketLevel = -1 Then
                        Mid(rightOfColumn, index + 1, 1) = ")"
                        Exit For
                    End If
                End If
            Next
        End If

        ' pos is above 0 here, since the branch with neither "[" nor "(" has already returned.
        Dim periodPosition As Integer = -1
        For index As Integer = 0 To pos - 1
            If rightOfColumn.Chars(index) = "." Then periodPosition = index + 1
        Next

        If periodPosition = -1 Then
            Dim methodName As String
            Dim arg1 As String

            methodName = AccessorMethodName()
            fixedLine = LineBeforeColumn() & AccessorMethodName()
            ' Example: right "Item[2];" becomes "Item(2);" with pos 5, so the member name is
            ' replaced and "get_Item(2);" follows the left part.
            If methodName Like "get_*" Then
                fixedLine = fixedLine & Mid(rightOfColumn, pos)

                FixMethod = ModFixMethod.FixMethod.CS1546_Last_Period
                Fixed = True
                Return fixedLine
            ElseIf methodName Like "set_*" Then
                arg1 = Mid(rightOfColumn, pos)
                If arg1 Like "(*" Then
                    Dim rightParenPos As Integer

                    rightParenPos = FindMatchingRightParen(arg1, 0)
                    ' rightParenPos is used as a 0-based index: for "(1) = v;" it is 2, and the
                    ' assignment folds into the arguments as "(1, v);".
                    If rightParenPos > -1 AndAlso Mid(arg1, rightParenPos + 1) Like ") = *" Then
                        arg1 = Left(arg1, rightParenPos) & ", " & Mid(arg1, rightParenPos + 5)
                        If arg1 Like "*;" Then
                            arg1 = Left(arg1, arg1.Length - 1) & ");"

                            fixedLine = fixedLine & arg1

                            FixMethod = ModFixMethod.FixMethod.CS1546_Last_Period

                            Fixed = True
                            Return fixedLine
                        End If
                    End If
                End If
            Else
                ShouldntGetHere()
            End If
        End If

        Try
            ' If the last fix on this target line came from a CS1546 with the same accessor name,
            ' the error is left unfixed rather than rewritten again; any exception from this
            ' lookup just skips the check.
            If AccessorMethodName() = DirectCast(CType(TargetLine.Fixes.Last, CompilerErrorFix).CompilerError, CompilerErrorCS1546).AccessorMethodName() Then
                FixMethod = ModFixMethod.FixMethod.CS1546_Prevent_Infinite_Loop
                Fixed = False
                Return MyBase.FixLine()
            End If
        Catch
        End Try

        ' Keeps all text before the opener and adds the accessor: "o.Item(1);" with pos 7 gives
        ' "o.Item.get_Item(1);".
        fixedLine = LineBeforeColumn() & Left(rightOfColumn, pos - 1) & "." & AccessorMethodName() & "("
        fixedLine = fixedLine & Right(rightOfColumn, rightOfColumn.Length - pos)

        FixMethod = ModFixMethod.FixMethod.CS1546_No_Period
        Fixed = True
        Return fixedLine
    End Function

    Private Function AccessorMethodName() As String
        Dim fullName As String
        Dim pos As Integer
        Dim name() As String

        ' Skips "accessor method" plus two characters, keeps the last dotted part and cuts at "(":
        ' "accessor method 'N.C.get_P(int)'" gives "get_P".
        fullName = Mid(ErrorText(), InStr(ErrorText(), "accessor method") + Len("accessor method") + 2)
        name = Split(fullName, ".")
        fullName = name(UBound(name))
        pos = InStr(fullName, "(")
        If pos > 0 Then fullName = Left(fullName, pos - 1)
        Return fullName
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1546"
    End Function
End Class
