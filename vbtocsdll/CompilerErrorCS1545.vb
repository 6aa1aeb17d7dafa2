Public NotInheritable Class CompilerErrorCS1545
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As vbtocs.VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim rightOfColumn As String
        Dim leftOfColumn As String
        Dim fixedLine As String

        rightOfColumn = LineAfterColumn()
        leftOfColumn = LineBeforeColumn()

        If NotSupportedMethodName() = "Value" Then
            ' Example: left "r." and right "Value = 5;" give "r.Value2 = 5;"; otherwise every
            ' ".Value" after the column is renamed.
            If leftOfColumn Like "*." AndAlso rightOfColumn Like "Value*" AndAlso Not rightOfColumn Like "Value2*" Then
                fixedLine = leftOfColumn & "Value2" & CStr(IIf(rightOfColumn.Length > 5, Mid(rightOfColumn, 6), ""))
            Else
                fixedLine = leftOfColumn & Replace(rightOfColumn, ".Value", ".Value2")
            End If

            ' If renaming changed nothing, the line falls through to the accessor rewrites below.
            If Trim(fixedLine) <> Trim(LineText()) Then
                FixMethod = ModFixMethod.FixMethod.CS1545_Value
                Fixed = True
                Return fixedLine
            End If
        End If

        Dim pos As Integer

        pos = InStr(rightOfColumn, "[")

        Dim pos2 As Integer

        pos2 = InStr(rightOfColumn, "(")
        ' A "[" counts only when no "(" comes before it, so pos 0 means there is no bracket to
        ' convert.
        If pos2 > 0 AndAlso pos2 < pos Then pos = 0

        If pos = 0 Then
            Dim setAccessorName As String

            pos = InStr(rightOfColumn, "(")
            ' With no "(" either, an assignment after "o." becomes a set call: left "o." and right
            ' "Prop = v;" give "o.set_Prop(v);". The last character, the ";", is dropped from the
            ' source.
            If pos = 0 AndAlso LogicalLine IsNot Nothing AndAlso LogicalLine.IsAssignmentLine() AndAlso LineBeforeColumn() Like "*." Then
                setAccessorName = SetAccessorMethodName()


                fixedLine = LineBeforeColumn() & setAccessorName & "("
                pos = SearchTargetLineFor(rightOfColumn, "=")
                rightOfColumn = Mid(rightOfColumn, pos + 1).Trim()
                fixedLine = fixedLine & Left(rightOfColumn, rightOfColumn.Length - 1) & ");"

                FixMethod = ModFixMethod.FixMethod.CS1545_Pos_0

                Fixed = True
                Return fixedLine
            End If
        Else
            ' pos is 1-based, so the loop from index pos scans from the character after the new
            ' "(" and counts nested brackets. The first unmatched "]" becomes ")": "Item[a[1]] =
            ' x;" turns into "Item(a[1]) = x;".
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

        ' periodPosition is the 1-based place of the last "." before pos, or -1; with pos 0 the
        ' loop does not run.
        Dim periodPosition As Integer = -1
        For index As Integer = 0 To pos - 1
            If rightOfColumn.Chars(index) = "." Then periodPosition = index + 1
        Next

        'Any assignment of an indexed value now becomes a call to a function.  The other part of the fix is that now the method must be changed into a set method;
        'the function call name must be changed into a set method name instead of a get method name
        'Source is separated from the target expression by ") = "
        'The source is moved inside the parentheses to become the last argument in the call
        If InStr(Right(rightOfColumn, rightOfColumn.Length - pos), ") = ") > 0 Then
            Dim setMethodName As String
            Dim trailingExpression As String

            setMethodName = Replace(GetAccessorMethodName(), "get_", "set_")

            If periodPosition = -1 Then
                fixedLine = LineBeforeColumn() & setMethodName & "("
            Else
                fixedLine = LineBeforeColumn() & Left(rightOfColumn, periodPosition - 1) & "." & setMethodName & "("
            End If

            ' Example: right "o.Item[1] = x;" becomes "o.Item(1) = x;" with pos 7 and
            ' periodPosition 2, yielding "o.set_Item(1, x);". The final Left drops the ";" that is
            ' added back after ")".
            trailingExpression = Right(rightOfColumn, rightOfColumn.Length - pos)

            trailingExpression = Replace(trailingExpression, ") = ", ", ")
            trailingExpression = Trim(trailingExpression)
            trailingExpression = Left(trailingExpression, trailingExpression.Length - 1)
            trailingExpression = trailingExpression & ");"

            fixedLine = fixedLine & trailingExpression

            FixMethod = ModFixMethod.FixMethod.CS1545_Setter

        Else 'Get method
            ' For pos above 1, also passes AddAvailableLine a form that keeps the member text,
            ' such as "o.Item.get_Item(1);".
            If pos > 1 Then AddAvailableLine(Left(rightOfColumn, pos - 1) & "." & GetAccessorMethodName() & Mid(rightOfColumn, pos))

            If periodPosition = -1 Then
                fixedLine = LineBeforeColumn() & GetAccessorMethodName() & "("
            Else
                fixedLine = LineBeforeColumn() & Left(rightOfColumn, periodPosition - 1) & "." & GetAccessorMethodName() & "("
            End If
            If pos = 0 Then
                ' A plain read such as "o.Prop;" becomes "o.get_Prop();".
                Dim nameLength As Integer = 0
                While nameLength < rightOfColumn.Length AndAlso (Char.IsLetterOrDigit(rightOfColumn.Chars(nameLength)) OrElse rightOfColumn.Chars(nameLength) = "_"c)
                    nameLength = nameLength + 1
                End While
                ' Example: left "y = o." and right "Prop;" give "y = o.get_Prop();", since the
                ' name length 4 skips "Prop".
                fixedLine = fixedLine & ")" & Mid(rightOfColumn, nameLength + 1)
            Else
                fixedLine = fixedLine & Right(rightOfColumn, rightOfColumn.Length - pos)
            End If

            FixMethod = ModFixMethod.FixMethod.CS1545_Getter

        End If

        Fixed = True
        Return fixedLine
    End Function

    ''' <summary>
    ''' Finds "accessor methods X or Y" in the space-split error text and returns the last dotted
    ''' part of Y before "(": "'C.set_P(int)'" gives "set_P". Without that phrase it calls
    ''' ShouldntGetHere and returns an empty string.
    ''' </summary>
    Private Function SetAccessorMethodName() As String
        Dim terms() As String

        terms = ErrorText().Trim().Split(" "c)
        For index As Integer = 0 To terms.Length - 1
            If terms(index) = "accessor" AndAlso terms(index + 1) = "methods" AndAlso terms(index + 3) = "or" Then
                Dim setterParts() As String

                setterParts = Split(Split(terms(index + 4), "(")(0), ".")
                Return setterParts(UBound(setterParts))
            End If
        Next

        ShouldntGetHere()
        Return ""
    End Function

    ''' <summary>
    ''' Takes the text after "accessor methods '" (18 characters), cuts it at "(" and strips it
    ''' through the last ".", so "N.C.get_Item(int)" gives "get_Item"; returns an empty string when
    ''' the phrase is absent.
    ''' </summary>
    Private Function GetAccessorMethodName() As String
        Dim term As String
        Dim pos As Integer

        term = ErrorText()
        pos = InStr(term, "accessor methods '")
        If pos = 0 Then Return ""
        term = Mid(term, pos + 18)
        pos = InStr(term, "(")
        If pos > 0 Then term = Left(term, pos - 1)
        While True
            pos = InStr(term, ".")
            If pos <= 0 Then Exit While
            term = Right(term, term.Length - pos)
        End While
        Return term
    End Function

    Public Function NotSupportedMethodName() As String
        Return ErrorTextWord(4)
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS1545"
    End Function
End Class
