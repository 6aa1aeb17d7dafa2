''' <summary>
''' Rewrites a C# line that fails with error CS0029 (no implicit conversion), reading the source and
''' target types from the error text. FixLine first tries targeted rewrites: enum to string, an
''' XmlSchema name clash, "=" used where a bool is needed, and object arrays created with the wrong
''' element type. Otherwise it shifts the split point so that the expression to convert starts the
''' text after the column. It then wraps that expression with ConvertToType, or, in a case label,
''' rewrites it as a literal or applies CastTo. ToType cleans the target type name and shortens it
''' to the name written in the declaration or the routine's return type when they match.
''' </summary>
Public NotInheritable Class CompilerErrorCS0029
    Inherits CSharpCompilerError

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ce As CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        Dim afterLine As String
        afterLine = LineAfterColumn().Trim
        Dim beforeLine As String
        beforeLine = LineBeforeColumn
        ' Nothing on either side of the column to work with.
        If afterLine = "" AndAlso beforeLine = "" Then
            Return MyBase.FixLine()
        End If

        Dim variableName As String
        variableName = IdentifierStartingAt(afterLine)
        If variableName IsNot Nothing AndAlso variableName <> "" Then
            Dim tokenDef As IIdentifierDefinition
            tokenDef = IdentifierReferenceTokenDefinitionFor(variableName)
            ' An enum assigned to a string becomes its integer value as text, so "e;" becomes
            ' "((int) e).ToString();".
            If tokenDef IsNot Nothing AndAlso tokenDef.IsEnum() AndAlso IsStringType(ToType()) Then
                Dim newLine As String
                newLine = beforeLine & "((int) " & variableName & ").ToString()" & Mid(afterLine, variableName.Length + 1)
                FixMethod = FixMethod.CS0029_General
                Fixed = True
                Return newLine
            End If
        End If

        If FromType() = "System.Xml.Schema.XmlSchema" AndAlso
           ToType() = "System.Data.XMLSchema" AndAlso
           beforeLine Like "XMLSchema *" Then
            Dim newLine As String
            ' Qualifies the whole line, not just the part after the column.
            newLine = "System.Xml.Schema." & LineText()
            FixMethod = FixMethod.CS0029_General

            Fixed = True
            Return newLine
        End If

        If ToType() = "bool" Then
            ' A lone "=" where a bool is expected is read as a comparison, and every "=" in the
            ' rest of the line is doubled.
            If InStr(afterLine, "=") > 0 AndAlso InStr(afterLine, "==") = 0 Then
                Dim newLine As String
                newLine = beforeLine & Replace(afterLine, "=", "==")
                FixMethod = FixMethod.CS0029_Equals
                Fixed = True
                Return newLine
            End If
        End If

        If beforeLine Like "*)" AndAlso Not beforeLine Like "*if (" Then
            afterLine = "(" & afterLine
            beforeLine = Left(beforeLine, beforeLine.Length - 1)
        End If
        ' When the column follows "(" and the text closes a paren before opening one, the "("
        ' moves into afterLine so the expression is seen as a parenthesised group; the
        ' outer-parenthesis step below puts it back in front.
        If beforeLine Like "*(" _
            AndAlso Not TargetLine.IsIfStatement() AndAlso
            Not beforeLine Like "*System.Convert.*(" Then
            Dim closeParenIndex As Integer
            Dim openParenIndex As Integer
            closeParenIndex = InStr(afterLine, ")")
            If Not closeParenIndex <= 0 Then
                openParenIndex = InStr(afterLine, "(")
                If openParenIndex = 0 OrElse openParenIndex > closeParenIndex Then
                    beforeLine = Left(beforeLine, beforeLine.Length - 1)
                    afterLine = "(" & afterLine
                End If
            End If
        End If
        ' If the error is at the start of the line, the line splits after the first "=" found, so
        ' "x = 5;" gives before "x =" and after "5;".
        If beforeLine.Trim.Length = 0 Then
            Dim equalsIndex As Integer
            equalsIndex = ModCommon.SearchTargetLineFor(afterLine, "=")
            If equalsIndex > 0 Then
                beforeLine = Left(afterLine, equalsIndex)
                afterLine = Mid(afterLine, equalsIndex + 1).Trim
            End If
        End If
        If ErrorText Like "Cannot implicitly convert type 'object[]' to *" Then
            ' Captures the element type from the message, for example "string" from "... to
            ' 'string[]'".
            Dim myRegEx As New System.Text.RegularExpressions.Regex("^Cannot implicitly convert type 'object\[\]' to '(?<TypeName>[0-9a-z.A-Z_]+)\[\]'")
            Dim checkMatch As System.Text.RegularExpressions.Match = myRegEx.Match(ErrorText)
            If checkMatch.Success Then
                Dim typeName As String = checkMatch.Groups(1).Value
                ' Only a plain "new object[size];" is rewritten, keeping the size, so it becomes
                ' "new string[size];".
                Dim anotherRegex As New System.Text.RegularExpressions.Regex("^new object\[(?<ArrayDef>[@0-9a-zA-Z_.]*)\];")
                checkMatch = anotherRegex.Match(afterLine)
                If checkMatch.Success Then
                    Dim brackets As String = checkMatch.Groups(1).Value
                    Dim stuff As String = beforeLine
                    stuff &= "new " & typeName & "[" & brackets & "];"
                    FixMethod = FixMethod.CS0029_NewTypeName
                    Fixed = True
                    Return stuff
                End If
            End If
        End If
        ' When the column sits right after a ".", the whole right side of the first "=" is
        ' rejoined and converted as one expression.
        If Len(beforeLine) > 0 AndAlso Right(beforeLine, 1) = "." Then
            Dim equalsIndex As Integer
            equalsIndex = InStr(beforeLine, "=")
            If equalsIndex > 0 Then
                Dim newLine As String
                newLine = Left(beforeLine, equalsIndex) & " "

                ' For example, before "x = a." and after "b;" give "a.b;" to measure the
                ' expression from.
                afterLine = Strings.Trim(Mid(beforeLine, equalsIndex + 1) & afterLine)

                Dim expression As String
                expression = Left(afterLine, ExpressionLength(afterLine))

                newLine = newLine & ConvertToType(expression, ToType(), FromType())

                newLine = newLine & Right(afterLine, afterLine.Length - expression.Length)

                FixMethod = FixMethod.CS0029_AfterEquals
                Fixed = True
                InsertConversionNote(ConversionNoteType.Type_explicitly_converted)
                Return newLine
            End If
        End If
        Dim newLine2 As String
        newLine2 = beforeLine
        Dim expressionStartIndex As Integer
        expressionStartIndex = 1
        Dim expression2 As String
        expression2 = ""
        ' A leading "!" is kept, and the expression is read after it.
        If afterLine Like "!*" Then
            expression2 = "!"
            expressionStartIndex = 2
        End If
        Dim precedence As CSharpOperatorPrecedenceEnum
        ' The operator ending beforeLine bounds how far the expression extends. If none is found
        ' (0), a bool source stops at equality level and other sources stop at assignment level.
        precedence = CSharpOperatorPrecedenceEndingAt(beforeLine)
        If FromType() = "bool" Then
            If precedence = 0 Then
                precedence = CSharpOperatorPrecedenceEnum.Equality
            End If
            expression2 = expression2 & ExpressionStartingAt(Mid(afterLine, expressionStartIndex), precedence)
        Else
            If precedence = 0 Then
                precedence = CSharpOperatorPrecedenceEnum.Assignment
            End If
            expression2 = expression2 & ExpressionStartingAt(Mid(afterLine, expressionStartIndex), precedence)
        End If
        ' A plain top-level assignment converts everything up to the final ";", replacing the
        ' measured expression and any "!" prefix.
        If beforeLine.Trim Like "*=" AndAlso afterLine Like "*;" AndAlso
            CurlyBraceLevel(beforeLine) = 0 Then
            expression2 = Left(afterLine, afterLine.Length - 1)
        End If
        ' A parenthesised expression keeps its "(" in the output and converts only the inside. Its
        ' ")" stays in afterLine, because afterLine loses only its first character while the
        ' expression loses two.
        If RemoveOutsideParenthesis(expression2) <> expression2 Then
            newLine2 = newLine2 & "("
            expression2 = Mid(expression2, 2, expression2.Length - 2)
            afterLine = Mid(afterLine, 2)
        End If
        ' Case labels take literals rather than conversions, so 5 becomes "5" for a string target
        ' and "a" becomes 'a' for a char target.
        If beforeLine.Trim = "case" Then
            If ToType() = "string" And IsNumeric(expression2) Then
                newLine2 = newLine2 & """" & expression2 & """"
            ElseIf FromType() = "string" AndAlso ToType() = "char" AndAlso
                expression2.Length = 3 AndAlso Left(expression2, 1) = """" AndAlso Right(expression2, 1) = """" Then
                newLine2 = newLine2 & "'" & Mid(expression2, 2, 1) & "'"
            Else
                newLine2 = newLine2 & CastTo(expression2, ToType())
            End If

            ' Appends what followed the original expression text.
            newLine2 = newLine2 & Right(afterLine, afterLine.Length - expression2.Length)

            FixMethod = FixMethod.CS0029_Case
            Fixed = True
            InsertConversionNote(ConversionNoteType.Type_explicitly_converted)
            Return newLine2
        End If
        ' General case: the converted expression followed by the rest of the line.
        newLine2 = newLine2 & ConvertToType(expression2, ToType(), FromType())
        newLine2 = newLine2 & Right(afterLine, afterLine.Length - expression2.Length)

        FixMethod = FixMethod.CS0029_General
        Fixed = True
        InsertConversionNote(ConversionNoteType.Type_explicitly_converted)
        Return newLine2
    End Function

    Private Function FromType() As String
        ' Reads the source type word with ErrorTextWord(4).
        Return ErrorTextWord(4)
    End Function

    Private Function ToType() As String
        Dim LType As String
        ' Reads the target type word with ErrorTextWord(6).
        LType = ErrorTextWord(6)
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater() AndAlso ApplicationSettings.UseRoslyn Then
            Dim counter As Integer = 6
            ' With Roslyn messages a type containing ", " spans several words, so following words
            ' are joined while the text ends in ","; "Dictionary<string," plus "int>" gives
            ' "Dictionary<string,int>".
            Do While LType Like "*,"
                counter += 1
                LType = LType & ErrorTextWord(counter)
            Loop
        End If
        ' Strips a trailing "." taken from the end of the message sentence.
        If LType.Length > 0 AndAlso Strings.Right(LType, 1) = "." AndAlso
            LType.Length > 1 Then
            LType = Left(LType, LType.Length - 1)
        End If
        ' Replace matches these patterns literally, turning "[*]" into "[]" and the "[*,*]" forms
        ' into "[,]" and so on, up to rank 4.
        LType = Replace(LType, "[*]", "[]")
        LType = Replace(LType, "[*,*]", "[,]")
        LType = Replace(LType, "[*,*,*]", "[,,]")
        LType = Replace(LType, "[*,*,*,*]", "[,,,]")

        Dim llType As LogicalLine = Me.LogicalLine()
        ' On a declaration, a qualified name whose last part is the first declared variable's type
        ' is shortened to that type, so "N.Widget" with type "Widget" returns "Widget".
        If llType IsNot Nothing AndAlso llType.IsVariableConstantDeclarationLine Then
            Dim varDefTypeName As String
            varDefTypeName = DirectCast(llType, VariableConstantDeclarationLine).Definitions(0).Type.ToTargetLanguage("")
            If LType Like "*." & varDefTypeName Then
                Return varDefTypeName
            End If
        End If
        ' Applies the same shortening on a return line, using the containing routine's return
        ' type.
        If llType IsNot Nothing AndAlso llType.IsReturnLine Then
            Dim rl As ReturnLine = DirectCast(llType, ReturnLine)
            Dim crl As RoutineLineAbstract = rl.ContainingRoutineLine()
            If crl IsNot Nothing Then
                Dim crlDef As IIdentifierDefinition = crl.Type
                If crlDef IsNot Nothing Then
                    Dim crlDefTypeName As String
                    crlDefTypeName = crlDef.ToTargetLanguage("")
                    If LType Like "*." & crlDefTypeName Then
                        Return crlDefTypeName
                    End If
                End If
            End If
        End If
        Return LType
    End Function

    Public Overrides Function ErrorNumber() As String
        Return "CS0029"
    End Function
End Class
