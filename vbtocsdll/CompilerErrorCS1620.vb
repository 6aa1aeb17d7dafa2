Public Class CompilerErrorCS1620
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Three repairs in order: swap ref and out, prefix a variable argument with the keyword,
    ''' or pass a temporary variable in place of an expression.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim t As String = LineAfterColumn()
        Dim c As String = LineBeforeColumn()
        ' Must run before the tests below, which look at how c ends.
        FixInMiddleOfCast(c, t)

        Dim r As String = c
        ' Word 7 of the error text is the keyword the parameter needs. Only "ref" and "out"
        ' are handled.
        Dim refOrOut As String = ErrorTextWord(7)

        ' Left(c, c.Length - 4) removes "out " but keeps the space in front of it. The same
        ' holds for "ref " below.
        If c Like "* out " AndAlso refOrOut = "ref" Then
            r = Left(c, c.Length - 4) & "ref " & t
            Fixed = True
            Return r

        ElseIf (c Like "* ref " OrElse c Like "*(ref ") And refOrOut = "out" Then
            r = Left(c, c.Length - 4) & "out " & t
            FixMethod = ModFixMethod.FixMethod.CS1620_Ref_To_Out
            Fixed = True
            Return r

        End If

        Dim tokenLength As Integer = ModCSharpParsing.ArgLength(t)

        ' No argument follows the column.
        If tokenLength = 0 Then
            Fixed = False
            Return MyBase.FixLine()
        End If

        Dim token As String = Left(t, tokenLength)

        If CanBePassedAsRefArgument(token) Then

            ' The swaps above found no keyword to change, so a second ref is not added.
            If t.Trim Like "ref *" Then
                ' We already searched for a ref problem in this line and didn't find one.
                Fixed = False
                Return MyBase.FixLine()
            End If

            r = r & refOrOut & " " & t
            FixMethod = ModFixMethod.FixMethod.CS1620_Add_Ref_Or_Out
            Fixed = True
            Return r
        End If

        Dim tokenType As String = ArgumentType()
        ' The argument is an expression. A temporary variable is created only when
        ' CreateTempVarForRef is on.
        If Not ApplicationSettings.CreateTempVarForRef Then
            Return MyBase.FixLine()
        End If

        ' The name is made before a type of "T" becomes var, so it reads "temp_T...".
        Dim temp As String = TargetLine.MakeTempVarName("temp_" & tokenType)
        Dim initial As String = token

        If tokenType = "T" Then
            tokenType = "var"
        End If

        Dim tl As New TargetLine(tokenType & " " & temp & " = " & initial & ";", TargetLine.LogicalLine)

        ' A declaration identical to the one already on the previous line is not inserted
        ' again.
        If TargetLine.PreviousTargetLine.Text <> tl.Text Then
            If Not TargetLine.PreviousTargetLine Is Nothing AndAlso TargetLine.PreviousTargetLine.IsIfStatement Then

                ' If we have an error like this:
                '     if (!int.TryParse(ShortName, out Short_GoTo))
                '
                ' We want to convert it to this:
                '     {
                '         int temp_int = 0;
                '         if (!int.TryParse(ShortName, out temp_int))
                '         {
                '             Short_GoTo = temp_int;
                '         }
                '     }

                Dim indentLine As New TargetLine("{", LogicalLine())
                Dim closeLine As New TargetLine("}", LogicalLine())

                ' The lines are relinked as previous, "{", declaration, this line, "}", next.
                ' Both directions of every link are set.
                indentLine.PreviousTargetLine = TargetLine.PreviousTargetLine
                indentLine.NextTargetLine = tl
                tl.PreviousTargetLine = indentLine

                tl.NextTargetLine = TargetLine
                TargetLine.PreviousTargetLine.NextTargetLine = indentLine
                TargetLine.PreviousTargetLine = tl
                TargetLine.NextTargetLine.PreviousTargetLine = closeLine
                closeLine.NextTargetLine = TargetLine.NextTargetLine
                TargetLine.NextTargetLine = closeLine
                closeLine.PreviousTargetLine = TargetLine
                VBFile.TargetLines.PackLines()
            Else
                ' The declaration goes directly in front of this line.
                tl.PreviousTargetLine = TargetLine.PreviousTargetLine
                tl.NextTargetLine = TargetLine
                TargetLine.PreviousTargetLine.NextTargetLine = tl
                TargetLine.PreviousTargetLine = tl
                VBFile.TargetLines.PackLines()
            End If
        End If

        ' A parenthesized argument loses its parentheses: "Value(a, (b))" becomes "Value(a,
        ' out temp_Int16)".
        If (c.Replace(" ", "") Like "*,(" And Right(t, t.Length - tokenLength).Trim Like ")*") Then

            ' C# treats "out" and "ref" keywords as part of the data type of the parameter being passed in.
            ' Here is an example:

            '    Void Method1(Object a, Short b) => Me.Value(a, b);

            '    Void Method1(Object a, out Short b)
            '    {
            '        int temp_Int16 = 0;
            '        Value(a, out temp_Int16);
            '        b = temp_Int16;
            '    }

            ' Notice the "out" is before the temporary variable name in the argument list. When it is passed into the
            ' "Value" method, however, it is not placed within the parenthises. The "out" keyword is part of the "Int16"
            ' data type.

            r = Left(c.Trim, c.Trim.Length - 1) & refOrOut & " " & temp
            Dim s As String = Right(t, t.Length - tokenLength).Trim
            r = r & Right(s, s.Length - 1)
        Else

            ' No out argument was found, add it.

            If Not r Like "*ref " Then
                r = r & refOrOut & " "
            End If

            r = r & temp & Right(t, t.Length - tokenLength)
        End If

        Fixed = True
        FixMethod = ModFixMethod.FixMethod.CS1620_Create_Temp_Var
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Temp_variable_created_for_ref_or_out_argument)
        Return r

    End Function

    ''' <summary>
    ''' Moves the opening parenthesis of a cast from lbc to lac so that the keyword lands before
    ''' the cast: "Foo(a, (" + "int)b)" becomes "Foo(a, " + "(int)b)".
    ''' </summary>
    Private Sub FixInMiddleOfCast(ByRef lbc As String, ByRef lac As String)
        ' An empty lbc counts as false here and is not rejected.
        If lbc.Length AndAlso Right(lbc, 1) <> "(" Then
            Return
        End If

        Dim length As Integer = ModCSharpParsing.IdentifierLength(lac)

        ' Requires an identifier, then ")", then at least one more character.
        If lac.Length <= length OrElse Mid$(lac, length + 1, 1) <> ")" OrElse lac.Length <= length + 1 Then
            Return
        End If

        Dim s As String = Mid$(lac, length + 2).Trim

        If Not Char.IsLetter(s, 0) AndAlso s(0) <> "(" Then
            Return
        End If

        lbc = Left(lbc, lbc.Length - 1)
        lac = "(" & lac
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS1620"
    End Function

End Class
