Public NotInheritable Class CompilerErrorCS0019
    Inherits CSharpCompilerError

    Sub New()
    End Sub

    Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    ''' <summary>
    ''' Each helper (LeftType, RightType, [Operator], LineBeforeColumn) re-reads the error or line
    ''' text on every call, so the branches below can call them freely without cached state.
    ''' </summary>
    Public Overrides Function FixLine() As String
        Dim oldline, lac, newline, trailingExp, E1, sop As String
        Dim E2 As String
        Dim rightOpPosition As Integer
        Dim index, InstrRes As Integer
        ' lac is the text from the reported column to the end, trimmed; with no column it is the
        ' whole line.
        oldline = LineText() : lac = oldline
        If Column() > 0 Then lac = Trim(Mid(oldline, Column()))
        ' newline starts as everything before the column, and each branch appends the rewritten
        ' expression to it.
        newline = LineBeforeColumn()
        sop = [Operator]()
        rightOpPosition = FindOperatorPosition(lac, sop)
        ' Zero means no occurrence of the operator had balanced parentheses on both sides, so no
        ' rewrite here can be built.
        If rightOpPosition = 0 Then Return MyBase.FixLine()

        ' E1 is all of lac before the chosen operator, while E2 stops where ExpressionLength says
        ' the right operand ends for that operator's precedence.
        E1 = GetLeftExpression(lac, rightOpPosition)
        E2 = GetRightExpression(lac, rightOpPosition)
        ' Runs before trailingExp is computed, but trailingExp depends only on lac, E2 and the
        ' operator position, so the cast removal does not shift it.
        AdjustForCast(E1, newline)
        ' trailingExp is what follows E2. Example: lac "a + b;" (length 6) with "+" at 3 and E2 "
        ' b" gives Right(lac, 6 - 4 - 2 + 1), which is ";".
        trailingExp = Right(lac, lac.Length - (rightOpPosition + sop.Length) - E2.Length + 1)

        If Not CurrentProject Is Nothing AndAlso
           CurrentProject.IsVS2005OrGreater() AndAlso
           InStr(ErrorText(), "method group") > 0 _
                AndAlso FixMethodGroup(newline, E1, E2, sop, trailingExp) Then
            Return newline
        End If

        ' Both operands are wrapped in a conversion to bool, keeping the logical operator, because
        ' the VB source shows the operator was meant as a short-circuit logical one.
        If ShouldForceLogical() Then
            newline = LineBeforeColumn() & ConvertToType(E1.Trim(), "bool", LeftType()) & " " & sop & " " & ConvertToType(E2.Trim(), "bool", RightType()) & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Force_Logical
            Fixed = True
            Return newline
        End If

        ' In the condition below, VB's And binds tighter than Or, so it pairs a numeric left with
        ' a bool right, or a bool left with a numeric right. If the numeric side is not a literal,
        ' control falls through to the general && and || rewrites further down.
        If sop = "&&" OrElse sop = "||" Then
            'Integer to Boolean in logical conditional, only works if literal
            If (LeftType() = "int" OrElse LeftType() = "double") AndAlso RightType() = "bool" OrElse
                LeftType() = "bool" AndAlso (RightType() = "int" OrElse RightType() = "double") Then
                If LeftType() = "int" OrElse LeftType() = "double" Then
                    If IsNumeric(E1) Then
                        ' CDbl keeps the fraction, so any nonzero literal becomes true and only
                        ' zero becomes false.
                        If CDbl(E1) = 0 Then
                            E1 = "false"
                        Else
                            E1 = "true"
                        End If
                        newline = newline & Trim(E1) & " " & sop & " " & Trim(E2) & trailingExp
                        FixMethod = ModFixMethod.FixMethod.CS0019_Bool_Literal_Numeric_Left
                        Fixed = True
                        Return newline
                    End If
                End If
                ' Reached only when the left side was not a numeric literal, so just the right
                ' literal is replaced.
                If RightType() = "int" OrElse RightType() = "double" Then
                    If IsNumeric(E2) Then
                        If CDbl(E2) = 0 Then
                            E2 = "false"
                        Else
                            E2 = "true"
                        End If
                        newline = newline & Trim(E1) & " " & sop & " " & Trim(E2) & trailingExp
                        FixMethod = ModFixMethod.FixMethod.CS0019_Bool_Literal_Numeric_Right
                        Fixed = True
                        Return newline
                    End If
                End If
            End If
        End If

        ' && becomes the non-short-circuit &, which C# also accepts for integers. Example: "a &&
        ' b" becomes "a & b", since E1 and E2 keep their own spaces.
        If sop = "&&" Then
            newline = newline & E1 & Left(sop, 1) & E2 & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Logical_And_To_Bitwise
            Fixed = True
            Return newline
        ElseIf sop = "||" Then
            ' E1 and E2 are joined with "|", but trailingExp is not yet appended; it is split on
            ' "||" so that further terms can also be joined bitwise.
            newline = newline & E1 & "|" & E2
            Dim terms() As String
            terms = Split(trailingExp, "||")
            ' Text between E2 and the next "||" (such as ")" or ";") means the rest of the line is
            ' kept unchanged.
            If terms(0).Trim() <> "" Then
                FixMethod = ModFixMethod.FixMethod.CS0019_Logical_Or_To_Bitwise_1
                Fixed = True
                Return newline & trailingExp
            End If
            ' Once a term ending in ")" has been joined with "|", the expression it closes is
            ' finished, and every later term keeps "||". Example: trailingExp " || c || d) || e"
            ' gives "... | c | d) || e" when c and d are accepted by IsTargetIdentifier.
            Dim lookOnlyAtFirst As Integer = 0
            For index = 1 To UBound(terms)
                terms(index) = terms(index).Trim()
                If lookOnlyAtFirst = 0 Then
                    If ModMain.IsTargetIdentifier(terms(index)) Then
                        newline &= " | " & terms(index)
                    Else
                        ' A term such as "d)" is tested on the text before its first ")", so a
                        ' term closing a parenthesis can still be joined bitwise.
                        InstrRes = InStr(terms(index), ")")
                        If InstrRes > 0 Then
                            If ModMain.IsTargetIdentifier(Left(terms(index), InstrRes - 1)) Then
                                newline &= " | " & terms(index)
                                lookOnlyAtFirst = 1
                            Else
                                newline &= " || " & terms(index)
                                lookOnlyAtFirst = 0
                            End If
                        Else
                            newline &= " || " & terms(index)
                        End If
                    End If
                    Continue For
                End If
                newline &= " || " & terms(index)
            Next
            FixMethod = ModFixMethod.FixMethod.CS0019_Logical_Or_To_Bitwise_2
            Fixed = True
            Return newline
        ElseIf LeftType() = "int" AndAlso RightType() = "bool" AndAlso (sop = "|" Or sop = "&") Then
            ' The int operand is combined only with the part of E2 up to the next bool operator,
            ' and that part is parenthesized, so the bitwise operator works on the int value and
            ' the rest of E2 follows unchanged.
            E2 = E2.Trim()
            Dim right1 As String
            Dim length As Integer = ExpressionLengthUntilBoolOperator(E2)
            right1 = Left(E2, length)
            right1 = right1.Trim()
            newline &= "(" & E1 & sop & right1 & ")" & Mid(E2, right1.Length + 1) & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Bitwise_And_Or_1
            Fixed = True
            Return newline
        ElseIf sop = "+=" OrElse sop = "-=" OrElse sop = "*=" OrElse sop = "/=" Then
            'int = bool
            newline &= E1 & " = " & E1 & " " & Left(sop, 1) & " " & E2 & trailingExp
            ' The compound operator was expanded to "E1 = E1 op E2", for example "i += b" to "i =
            ' i + b", so the conversion rules of the plain binary operator apply instead.
            FixMethod = ModFixMethod.FixMethod.CS0019_Bitwise_And_Or_2
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf sop = "^" AndAlso RightType() = "object" AndAlso LeftType() = "object" Then
            ' Both object operands are cast to int so that "^" becomes an integer XOR.
            newline &= ModMain.CastToInt(E1) & " " & sop & " " & ModMain.CastToInt(E2) & trailingExp
            Fixed = True
            Return newline
        ElseIf LeftType() = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso
         RightType() = "Microsoft.VisualBasic.MsgBoxStyle" AndAlso [Operator]() = "+" Then
            ' E1 may already begin with the end of a MsgBoxStyle cast. Mid(E1, 14) drops the 13
            ' characters "MsgBoxStyle) ", and the last character of newline is dropped as well, so
            ' the cast is replaced by the int arithmetic cast back to MsgBoxStyle.
            If E1 Like "MsgBoxStyle) *" Then
                E1 = Mid(E1, 14)
                newline = Left(newline, newline.Length - 1)
            End If
            newline &= "(Microsoft.VisualBasic.MsgBoxStyle) ((int) " & E1 &
                                    " + (int) " & E2 & ")" & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_MsgBox
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf RightType() = LeftType() Then
            ' Point + Point is invalid, but Point + Size is allowed, so only the right operand is
            ' converted.
            If sop = "+" AndAlso RightType().ToUpper() = "SYSTEM.DRAWING.POINT" AndAlso LeftType().ToUpper() = "SYSTEM.DRAWING.POINT" Then
                newline &= Trim(E1) & " " & sop & " " & ConvertToType(E2, "System.Drawing.Size", RightType()) & trailingExp
                Fixed = True
                FixMethod = ModFixMethod.FixMethod.CS0019_System_Drawing_Point
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return newline
                'case Asc()
            ElseIf sop = "+" AndAlso LogicalLine() IsNot Nothing AndAlso LogicalLine().IsCaseLine() Then
                ' On a case line, both same-typed operands are cast to int so that they add as
                ' numbers.
                newline &= CastToInt(E1) & " " & sop & " " & CastToInt(E2) & trailingExp
                FixMethod = ModFixMethod.FixMethod.CS0019_Case_Line_Addition
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return newline
            ElseIf sop = "+" OrElse sop = "*" OrElse sop = "/" OrElse sop = "-" OrElse
                    ((RightType().ToUpper() <> "STRING" OrElse LeftType().ToUpper() <> "STRING") AndAlso
                    (sop = "<=" OrElse sop = ">=" OrElse sop = "<" OrElse sop = ">")) Then
                ' Arithmetic, or a relational comparison where the two types are not both string,
                ' is done in double on both sides.
                newline &= ConvertToType(E1, "double", LeftType()) & " " & sop & " " & ConvertToType(E2, "double", RightType()) & trailingExp
                FixMethod = ModFixMethod.FixMethod.CS0019_String_To_Int
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return newline
            ElseIf sop = "&" Then
                'string only on right
                newline &= "System.Convert.ToString((int) " & E1 & sop & " (int) " & E2 & ")" & trailingExp
                ' Both operands are cast to int for "&", and the result is converted back to
                ' string.
                FixMethod = ModFixMethod.FixMethod.CS0019_And_Int_To_String
                Fixed = True
                InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
                Return newline
            ElseIf RightType().ToUpper() = "STRING" AndAlso LeftType().ToUpper() = "STRING" Then
                Dim pt As String
                ' Strings are compared through String.Compare against zero. Example: a < b with
                ' string operands becomes "(String.Compare(a, b) < 0) ". Any other operator with
                ' two strings falls through to the base fix at the end.
                pt = "(String.Compare(" & Trim(E1) & ", " & Trim(E2) & ")"

                If sop = "<" Then
                    newline &= pt & " < 0) " & trailingExp
                    FixMethod = ModFixMethod.FixMethod.CS0019_String_Compare_Less
                    Fixed = True
                    Return newline
                ElseIf sop = ">" Then
                    newline &= pt & " > 0) " & trailingExp
                    FixMethod = ModFixMethod.FixMethod.CS0019_String_Compare_Greater
                    Fixed = True
                    Return newline
                ElseIf sop = "=" Then
                    newline &= pt & " == 0) " & trailingExp
                    FixMethod = ModFixMethod.FixMethod.CS0019_String_Compare_Equal
                    Fixed = True
                    Return newline
                ElseIf sop = "<=" Then
                    newline &= pt & " <= 0) " & trailingExp
                    FixMethod = ModFixMethod.FixMethod.CS0019_String_Compare_Less_Equal
                    Fixed = True
                    Return newline
                ElseIf sop = ">=" Then
                    newline &= pt & " >= 0) " & trailingExp
                    FixMethod = ModFixMethod.FixMethod.CS0019_String_Compare_Greater_Equal
                    Fixed = True
                    Return newline
                End If
            End If
        ElseIf LeftType() = "decimal" AndAlso RightType() = "float" Then
            ' decimal and float do not mix in C# arithmetic, so both operands are converted to
            ' double.
            newline &= ConvertToType(Trim(E1), "double", "decimal") & " " & sop & " " & ConvertToType(Trim(E2), "double", "float") & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Decimal_Float
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf LeftType() = "float" AndAlso RightType() = "decimal" Then
            newline &= ConvertToType(Trim(E1), "double", "float") & " " & sop & " " & ConvertToType(Trim(E2), "double", "decimal") & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Float_Decimal
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf LeftType() = "decimal" AndAlso RightType() = "double" AndAlso Not newline Like "*(*) (" Then
            newline &= ConvertToType(Trim(E1), "double", "decimal") & " " & sop & " " & Trim(E2) & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Decimal_Double
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf LeftType() = "double" AndAlso RightType() = "decimal" Then
            newline &= Trim(E1) & " " & sop & " " & ConvertToType(Trim(E2), "double", "decimal") & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Double_Decimal
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf LeftType() = "char[]" AndAlso RightType() = "char" Then
            ' The char array is turned into a string so that the operator takes a string and a
            ' char.
            newline &= ModMain.ConvertToType(Trim(E1), "string", "char[]") & " " & sop & " " & Trim(E2) & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Char_Array_Char
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf LeftType() = "string" AndAlso RightType() = "<null>" AndAlso
               (sop = "<" OrElse sop = ">") Then
            ' An ordering comparison of a string with null is rewritten as an inequality test.
            newline &= E1 & " != " & Trim(E2) & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_String_Null
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        ElseIf Not LogicalLine() Is Nothing AndAlso LogicalLine().IsEnumMemberLine() Then
            Return MyBase.FixLine() 'missing colon
        Else
            ' ConvertToRightType decides which operand changes. True converts E1 to the right
            ' type; False converts E2 to the left type. Example: string and bool gives False, so
            ' E2 is converted to string.
            If ConvertToRightType() Then
                FixMethod = ModFixMethod.FixMethod.CS0019_Convert_To_Right_Type
                newline &= ConvertToType(Trim(E1), RightType(), LeftType()) & " " & sop & " " & Trim(E2) & " " & trailingExp
            Else
                FixMethod = ModFixMethod.FixMethod.CS0019_Convert_To_Left_Type
                newline &= Trim(E1) & " " & sop & " " & ModMain.ConvertToType(Trim(E2), LeftType(), RightType()) & trailingExp
            End If
            Fixed = True
            InsertConversionNote(ModConversionNoteType.ConversionNoteType.Type_converted_for_operator)
            Return newline
        End If
        ' Reached only when both types are equal but none of the same-type cases matched, such as
        ' two strings with an operator that has no String.Compare form.
        Return MyBase.FixLine()
    End Function
    ''' <summary>
    ''' Returns True after putting a rewritten line in newline. First, any listed member name
    ''' followed by a space gets "()" added. Otherwise the operand whose type reads "method" gets
    ''' "()" after its method expression. False means the line was left as is.
    ''' </summary>
    Private Function FixMethodGroup(ByRef newline As String, leftexp As String, rightexp As String, op As String, trailingExp As String) As Boolean
        Dim s2 As String
        ' Every list entry is checked for a following space first. The ";" and ")" forms are tried
        ' only on lines that also contain the name followed by a space, and a match at column 1 is
        ' ignored.
        Dim squares() As String = {".ToString", ".FirstOrDefault", ").Count", ".ToShortDateString", ".ToShortTimeString"}
        Dim index1 As Integer
        For Each square In squares
            If ModMain.Contains(LineText(), square & " ") Then
                index1 = ModCommon.SearchTargetLineFor(LineText(), square & " ")
                If index1 > 1 Then
                    ' The one character after the name is consumed and replaced by "()", "();" or
                    ' "())", so for the ";" and ")" forms that character is restored after the
                    ' parentheses.
                    newline = Left(LineText(), index1 - 1) & square.Trim() & "()" & Mid(LineText(), index1 + square.Length + 1)
                    FixMethod = ModFixMethod.FixMethod.CS0019_Well_Known_Method_Group1
                    Fixed = True
                    Return True
                End If
                index1 = ModCommon.SearchTargetLineFor(LineText(), square & ";")
                If index1 > 1 Then
                    newline = Left(LineText(), index1 - 1) & square.Trim() & "();" & Mid(LineText(), index1 + square.Length + 1)
                    FixMethod = ModFixMethod.FixMethod.CS0019_Well_Known_Method_Group2
                    Fixed = True
                    Return True
                End If
                index1 = ModCommon.SearchTargetLineFor(LineText(), square & ")")
                If index1 > 1 Then
                    newline = Left(LineText(), index1 - 1) & square.Trim() & "())" & Mid(LineText(), index1 + square.Length + 1)
                    FixMethod = ModFixMethod.FixMethod.CS0019_Well_Known_Method_Group3
                    Fixed = True
                    Return True
                End If
            End If
        Next
        s2 = "" : Dim trailingleft As String = ""
        If LeftType() = "method" Then
            ' MethodExpressionLength marks where the method reference ends. Anything after it in
            ' the left operand is kept as trailingleft and placed after the added "()".
            s2 = Left(leftexp, MethodExpressionLength(leftexp))
            If s2 <> leftexp Then trailingleft = Mid(leftexp, s2.Length + 1)
            newline &= s2.Trim() & "() " & trailingleft & op & rightexp & trailingExp
            FixMethod = ModFixMethod.FixMethod.CS0019_Method_Group_Left
            Fixed = True
            Return True
        ElseIf RightType() = "method" Then
            Dim isnew As Boolean = False
            ' " new " is removed (Mid from 5 keeps the leading space of the rest) so that
            ' parentheses go on the method reference, and "new " is put back in front of the
            ' result.
            If rightexp Like " new *" Then
                rightexp = Mid(rightexp, 5)
                isnew = True
            End If
            Dim result As String
            result = AddParensToRightExp(rightexp)
            ' AddParensToRightExp returns the trimmed input unchanged when it found nothing to
            ' mark, and only then does the MethodExpressionLength fallback run.
            If result <> rightexp.Trim Then
                newline &= leftexp.Trim() & " " & op & " " & IIf(isnew, "new ", "") & result & trailingExp
                FixMethod = ModFixMethod.FixMethod.CS0019_Method_Group_Right
                Fixed = True
                Return True
            Else
                s2 = Left(rightexp, MethodExpressionLength(rightexp))
                If s2 <> rightexp Then trailingleft = Mid(rightexp, s2.Length + 1)
                newline &= leftexp.Trim() & " " & op & " " & s2.Trim() & "()" & trailingleft & trailingExp
                FixMethod = ModFixMethod.FixMethod.CS0019_Method_Group_Right
                Fixed = True
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Adds "()" after the first word of the right operand that refers to a method or to an
    ''' unresolved identifier. If no word qualifies, it inserts "()" after the first identifier
    ''' reference on the logical line whose text appears in the operand and is not already followed
    ''' by "(".
    ''' </summary>
    Private Function AddParensToRightExp(rightExp As String) As String
        Dim terms() As String
        Dim newstring As String
        Dim added As Boolean 'just need to add once in case ((Func<int>)blah.ToString)
        terms = Split(rightExp, " ")
        ' A single word is taken as the method reference itself, and is returned with "()" but not
        ' trimmed.
        If terms.Length = 1 Then Return rightExp & "()"
        newstring = ""
        added = False
        For Each term In terms
            If newstring <> "" Then newstring = newstring & " "
            newstring = newstring & term
            If Not added Then
                ' Only the first reference token of a word is checked. A null definition is
                ' treated like a method, so unresolved names also get parentheses.
                Dim reftokens As ArrayList = IdentifierReferenceTokensFor(term)
                If reftokens.Count > 0 Then
                    Dim idDef As IIdentifierDefinition = CType(reftokens(0), IdentifierReferenceToken).Definition
                    If idDef Is Nothing OrElse idDef IsNot Nothing AndAlso
                            idDef.IsMethod() Then
                        newstring &= "()"
                        added = True
                    End If
                End If
            End If
        Next
        ' This fallback searches the operand text for each reference token of the whole line, so a
        ' token from elsewhere on the line can match if its text also occurs in the operand.
        If Not added AndAlso Not LogicalLine() Is Nothing Then
            For Each reftoken As IdentifierReferenceToken In LogicalLine().IdentifierReferenceTokens().Contents
                Dim str As String = reftoken.ToTargetLanguage("")
                Dim index As Integer = ModMain.SearchTargetLineFor(rightExp, str, 1)
                If index > 0 Then
                    Dim idDef As IIdentifierDefinition = reftoken.Definition
                    'If its not parameterless method or a field
                    If idDef Is Nothing OrElse
                            idDef IsNot Nothing AndAlso
                            idDef.IsMethod() AndAlso (reftoken.NextLogicalToken() Is Nothing OrElse Not reftoken.NextLogicalToken().IsLeftParenToken()) Then
                        ' Example: rightExp "x + GetIt" with str "GetIt" found at 5 gives
                        ' Left(rightExp, 9) & "()" & Mid(rightExp, 10), which is "x + GetIt()".
                        newstring = Left(rightExp, index + str.Length - 1) & "()" & Mid(rightExp, index + str.Length)
                        Return newstring.Trim
                    End If
                End If

            Next
        End If
        ' With no insertion this is the rebuilt input trimmed, which the caller reads as
        ' "unchanged".
        Return newstring.Trim
    End Function
    ''' <summary>
    ''' Removes a cast that ends inside the left operand when the prefix ends with "(". For example,
    ''' leftExp "int) n" with newLine "x = (" becomes " n" and "x = ". Nothing changes when a "("
    ''' comes before the first ")" in leftExp.
    ''' </summary>
    Private Sub AdjustForCast(ByRef leftExp As String, ByRef newLine As String)
        Dim i, j As Integer
        'If E1 is "(int)yytext as" and newline is "if (Case_Label){", then E1 should be yytext
        'if in fact Case_Label is "(int)'x'"
        i = InStr(leftExp, ")")
        If i Then
            If Right(newLine, 1) = "(" Then
                'This assumes that you aren't casting a string
                j = InStr(leftExp, "(")
                ' A "(" before the first ")" means that parenthesis is closed inside leftExp, so
                ' there is no dangling cast to remove.
                If j = 0 OrElse j > i Then
                    leftExp = Right(leftExp, leftExp.Length - i)
                    newLine = Left(newLine, newLine.Length - 1)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The right operand starts just after the operator, and its length comes from ExpressionLength
    ''' bounded by the precedence of the operator that ends at the operator's last character, so
    ''' lower-precedence text after it ends up in trailingExp.
    ''' </summary>
    Private Function GetRightExpression(lac As String, opPos As Integer) As String
        Dim prec As CSharpOperatorPrecedenceEnum
        Dim endpos, length As Integer
        endpos = opPos + [Operator]().Length
        prec = CSharpOperatorPrecedenceEndingAt(Left(lac, opPos + [Operator]().Length - 1))
        length = ExpressionLength(Mid(lac, endpos), prec)
        Return Mid(lac, endpos, length)
    End Function
    ''' <summary>
    ''' Example: lac "a + b" with the operator at 3 gives "a " (untrimmed). FixLine relies on this
    ''' spacing in several rewrites.
    ''' </summary>
    Private Function GetLeftExpression(lac As String, opPos As Integer) As String
        Return Left(lac, opPos - 1)
    End Function
    Private Function FindOperatorPosition(lac As String, op As String) As Integer
        'Search for all operators on this line matching the current operator
        'Choose the operator whose left and right sides are most clearly fit.
        Dim opPositions As New ArrayList()
        Dim nextSearchStart, iOpPosition As Integer
        nextSearchStart = 1
        Do
            ' Each search resumes one character past the previous match, so every occurrence that
            ' SearchTargetLineFor reports is collected.
            iOpPosition = ModMain.SearchTargetLineFor(lac, op, nextSearchStart)
            If iOpPosition <= 0 Then Exit Do
            opPositions.Add(iOpPosition)
            nextSearchStart = iOpPosition + 1
        Loop

        Dim newOpPosition As Integer = 0
        Dim bestOpPositionScore As Integer = Integer.MinValue
        For Each myOpPosition As Integer In opPositions
            Dim leftExp, rightExp As String
            Dim lefttype, righttype As String
            Dim score As Integer
            leftExp = GetLeftExpression(lac, myOpPosition).Trim
            ' LineBeforeColumn is a function result, so VB passes a temporary ByRef, and only the
            ' local leftExp is changed.
            AdjustForCast(leftExp, LineBeforeColumn)
            rightExp = GetRightExpression(lac, myOpPosition).Trim
            ' LeftType and RightType come from the error text and are the same for every
            ' candidate, so the score differs only in how well each operand's text fits those
            ' types.
            If IsValidExpression(leftExp) AndAlso IsValidExpression(rightExp) Then
                lefttype = Me.LeftType()
                righttype = Me.RightType()
                score = ScoreType(lefttype, leftExp) + ScoreType(righttype, rightExp)
                ' Scores are compared with a strict ">", so on a tie the earliest occurrence is
                ' kept. Any valid candidate beats the Integer.MinValue start, even one with a
                ' negative score.
                If score > bestOpPositionScore Then
                    bestOpPositionScore = score
                    newOpPosition = myOpPosition
                End If
            End If
        Next

        Return newOpPosition
    End Function
    ''' <summary>
    ''' Counts parentheses outside double-quoted text and accepts the expression when the final
    ''' count is zero.
    ''' </summary>
    Private Function IsValidExpression(s As String) As Boolean
        Dim parenCount As Integer = 0
        Dim inString As Boolean = False
        For Each c As Char In s.ToCharArray()
            If c = "("c AndAlso Not inString Then
                parenCount += 1
            ElseIf c = ")"c AndAlso Not inString Then
                parenCount -= 1
            ElseIf Not inString AndAlso c = """"c Then
                inString = True
            ElseIf inString AndAlso c = """"c Then
                inString = False
            End If
        Next
        If parenCount = 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' The first matching rule decides. Literals of the named type score 5, recognizable
    ''' conversions or members 3 to 4, and generic name matches 2. A "method" type paired with a
    ''' string, number or call result scores negative.
    ''' </summary>
    Private Function ScoreType(type As String, exp As String) As Integer
        'Larger score == more likely
        exp = RemoveOutsideParenthesis(exp)
        If type = "method" AndAlso Right(exp, 1) = """" Then
            Return -5
        End If
        If type = "method" AndAlso IsNumeric(exp) Then
            Return -5
        End If
        If type = "method" AndAlso Right(exp, 1) = ")" Then
            Return -2
        End If
        ' Example: type "double" with exp "2.5" scores 5, while the same text against type
        ' "method" scores -5.
        If type = "int" OrElse type = "float" OrElse type = "double" Then
            If IsNumeric(exp) Then Return 5
        End If
        If type = "string" AndAlso Right(exp, 1) = """" Then
            Return 5
        End If
        If type = "string" Then
            If exp Like "*.Text" OrElse exp Like "*.ToString()" Then
                Return 4
            End If
        End If
        If type = "string" AndAlso exp Like "System.Convert.ToString(*)" Then
            Return 3
        End If
        If type = "string" AndAlso IsConcatenatedStrings(exp) Then
            Return 2
        End If

        If type = "bool" AndAlso (exp = "true" OrElse exp = "false") Then
            Return 5
        End If
        If type = "bool" AndAlso (exp Like "*==*" OrElse exp Like "*>*" OrElse exp Like "*<*" OrElse exp Like "!=*") Then
            Return 4
        End If
        If type = "bool" AndAlso exp Like "*.MoveNext()" Then Return 3
        If type = "bool" AndAlso exp Like "System.Convert.ToBoolean(*)" Then
            Return 3
        End If

        If type = "char" AndAlso exp Like "'*'" Then Return 5
        If type = "char" AndAlso (exp Like "char.ToUpper(*" OrElse exp Like "char.ToLower(*" OrElse exp Like "*.KeyChar") Then Return 4
        If type = "char" AndAlso exp Like "System.Convert.ToChar(*)" Then Return 3

        If type = "decimal" AndAlso exp Like "*M" AndAlso IsNumeric(Left(exp, exp.Length - 1)) Then
            Return 5
        End If
        If type = "decimal" AndAlso exp Like "System.Convert.ToDecimal(*)" Then Return 3
        If type = "float" AndAlso exp Like "System.Convert.ToSingle(*)" Then Return 3

        If type = "int" AndAlso exp Like "0x*" Then Return 4
        If type = "int" AndAlso exp Like "System.Convert.ToInt32(*)" Then Return 3

        If type = "System.Drawing.FontStyle" AndAlso (exp Like "*Font.Style" OrElse exp Like "FontStyle.*") Then
            Return 4
        End If
        If type = "System.IO.FileAttributes" AndAlso exp Like "FileAttributes.*" Then Return 4

        If type = "System.Reflection.BindingFlags" AndAlso exp Like "System.Reflection.BindingFlags.*" Then Return 4
        If type = "System.Security.AccessControl.FileSystemRights" AndAlso exp Like "*.FileSystemRights" Then Return 4
        If type = "System.Type" AndAlso exp Like "typeof(*" Then Return 4
        If type = "System.Windows.Forms.AnchorStyles" AndAlso exp Like "AnchorStyles.*" Then Return 4
        If type = "System.Windows.Forms.AnchorStyles" AndAlso exp Like "*AnchorStyles.*" Then Return 3

        If type = "System.Windows.Forms.Keys" AndAlso exp Like "Keys.*" Then Return 4
        If type = "System.Windows.Forms.TextFormatFlags" AndAlso exp Like "TextFormatFlags.*" Then Return 4

        ' Generic fallbacks: a cast to the type, a Type.Parse call, or a member of the type's full
        ' or last dotted name. Example: type "System.Drawing.Color" with exp "Color.Red" scores 2
        ' through the last name.
        If exp Like "(" & type & ")*" Then Return 3
        If exp Like type & ".Parse(*" Then Return 3 'decimal.Parse(
        If exp Like type & ".*" Then Return 2
        Dim terms() As String
        terms = Split(type, ".")
        If exp Like terms(UBound(terms)) & ".*" Then Return 2
        Return 0
    End Function
    ''' <summary>
    ''' Treats a "+" expression as string concatenation when at least half of its "+" parts look
    ''' like strings. Parts are not trimmed, so a quoted literal followed by a space does not count.
    ''' Example: "\"a\"+x" has one string part out of two, so it returns True.
    ''' </summary>
    Private Function IsConcatenatedStrings(s As String) As Boolean
        If ModCommon.SearchTargetLineFor(s, "+") = 0 Then Return False

        Dim terms() As String = s.Split("+"c)
        Dim strings As Integer = 0
        For Each t In terms
            If Not HasBalancedParens(t) Then Return False
            If t Like """*""" OrElse t Like "*.Text" OrElse t Like "*.ToString()" _
                OrElse t Like "System.Convert.ToString(*)" Then
                strings += 1
            End If
        Next
        ' The division is floating point, so three parts need two strings (1.5 rounded up by the
        ' comparison).
        If strings >= terms.Length / 2 Then Return True Else Return False
    End Function
    ''' <summary>
    ''' Compares the number of "(" with the number of ")" found by SearchTargetLineFor, without
    ''' checking their order.
    ''' </summary>
    Private Function HasBalancedParens(term As String) As Boolean
        Dim i, searchstart, leftparens, rightparens As Integer

        i = ModMain.SearchTargetLineFor(term, "(", 1)
        searchstart = 1 : leftparens = 0
        Do
            i = ModMain.SearchTargetLineFor(term, "(", searchstart)
            If i <= 0 Then Exit Do
            leftparens += 1
            searchstart = i + 1
        Loop

        searchstart = 1 : rightparens = 0
        Do
            i = ModMain.SearchTargetLineFor(term, ")", searchstart)
            If i <= 0 Then Exit Do
            rightparens += 1
            searchstart = i + 1
        Loop

        If leftparens = rightparens Then Return True Else Return False
    End Function
    Private Function ShouldForceLogical() As Boolean
        'True if either of the following is true
        '1.  op is && and No And and at least one AndAlso in line before converting
        '2.  op is || and No Or and at least one OrElse in line before converting
        Dim s, op As String
        Dim terms() As String
        op = [Operator]()
        If op = "&&" AndAlso InStr(VBLineText, " And ") = 0 AndAlso InStr(VBLineText, " AndAlso ") > 0 Then Return True
        If op = "||" AndAlso InStr(VBLineText, " Or ") = 0 AndAlso InStr(VBLineText, " OrElse ") > 0 Then Return True
        ' The second test covers a bare "if (" followed by exactly three words with a logical
        ' operator in the middle. Example: "a && b)" splits into "a", "&&", "b)" and returns True.
        s = LineBeforeColumn().Trim()
        If s <> "if (" Then Return False
        terms = Split(LineAfterColumn().Trim(), " ")
        If terms.Length <> 3 Then Return False
        If terms(1) = "&&" OrElse terms(1) = "||" Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True means the left operand is converted to the right type. Certain left types move to a
    ''' wider right type, and an object left always does. Otherwise the right type alone decides.
    ''' Example: left double and right int has no left case and reaches INT, so it returns True.
    ''' </summary>
    Private Function ConvertToRightType() As Boolean
        Select Case LeftType().ToUpper
            Case "INT"
                Select Case RightType().ToUpper
                    Case "DOUBLE", "FLOAT"
                        Return True
                End Select
            Case "INT16"
                Select Case RightType().ToUpper
                    Case "DOUBLE", "FLOAT", "INT"
                        Return True
                End Select
            Case "LONG"
                Select Case RightType().ToUpper
                    Case "DOUBLE", "FLOAT"
                        Return True
                End Select
            Case "SHORT"
                Select Case RightType().ToUpper
                    Case "DOUBLE", "FLOAT", "INT"
                        Return True
                End Select
            Case "FLOAT"
                Select Case RightType().ToUpper
                    Case "DOUBLE"
                        Return True
                End Select
            Case "STRING"
                Select Case RightType().ToUpper
                    Case "DOUBLE", "FLOAT", "INT"
                        Return True
                End Select
            Case "OBJECT"
                Return True
        End Select
        ' A string right type converts the left only when the left is neither numeric nor boolean;
        ' otherwise the right operand is converted to the left type.
        Select Case RightType().ToUpper
            Case "INT", "INT16", "LONG", "SHORT", "FLOAT" : Return True
            Case "BYTE" : Return True
            Case "DATETIME" : Return True
            Case "STRING"
                If Not IsNumericType(LeftType()) AndAlso Not IsBooleanType(LeftType()) Then Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Word 1 of the error text is the operator.
    ''' </summary>
    Private Function [Operator]() As String
        Return ErrorTextWord(1)
    End Function
    ''' <summary>
    ''' Word 9 is the start of the left type; a type written as several words, such as "method
    ''' group", yields only its first word.
    ''' </summary>
    Private Function LeftType() As String
        Return ErrorTextWord(9)
    End Function
    Private Function RightType() As String
        Dim words() As String = ErrorText().Trim.Split(" "c)
        ' Scanning from word 10 for the first "and" finds the right type even when the left type
        ' spans several words.
        For i As Integer = 10 To UBound(words)
            If ErrorTextWord(i).ToUpper() = "AND" Then
                Return ErrorTextWord(i + 1)
            End If
        Next
        ' Used only when no "and" follows word 9; word 11 is then returned as a fallback.
        ShouldntGetHere()
        Return ErrorTextWord(11)
    End Function
    ''' <summary>
    ''' Identifies the compiler error this class handles.
    ''' </summary>
    Public Overrides Function ErrorNumber() As String
        Return "CS0019"
    End Function
End Class
