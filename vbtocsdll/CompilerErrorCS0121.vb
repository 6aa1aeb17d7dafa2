''' <summary>
''' Tries to resolve a C# ambiguous-call error (CS0121) by rewriting the line at the error column.
''' FixLine reads the two candidate signatures quoted in the error text, finds the first parameter
''' where they differ and inserts a cast to that type before the matching calling argument. When the
''' signatures show no usable difference, or the argument already carries that cast, it jumps to
''' TryCondAccess. That path looks up the candidate class through GetClassAndMethod1 or
''' GetClassAndMethod2, scores every overload of the method against the chosen parameter list and
''' rewrites the call to fit the best one. Any parse failure falls back to the base FixLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS0121
    Inherits CSharpCompilerError

    Public Sub New()
    End Sub

    Public Sub New(ByVal ce As System.CodeDom.Compiler.CompilerError, ByVal project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub

    Public Overrides Function FixLine() As String
        'Ambiguity in method call
        Dim startOfMethodSpot As Integer
        Dim s As String

        ' The error text quotes two signatures, e.g. 'A.M(int, string)' and 'A.M(long, string)';
        ' the first bracketed part gives firstArgDef "int, string" and the second gives
        ' secondArgDef "long, string". A missing bracket at any step leaves the line to the base
        ' handler.
        startOfMethodSpot = InStr(ErrorText, "(", CompareMethod.Binary)
        If startOfMethodSpot = 0 Then Return MyBase.FixLine

        s = Mid(ErrorText, startOfMethodSpot + 1)
        startOfMethodSpot = InStr(s, ")", CompareMethod.Binary)

        If startOfMethodSpot = 0 Then Return MyBase.FixLine

        Dim firstArgDef As String
        firstArgDef = Left(s, startOfMethodSpot - 1)

        ' s is cut past the first signature so the next search finds the second one.
        s = Mid(s, startOfMethodSpot + 1)
        startOfMethodSpot = InStr(s, "(", CompareMethod.Binary)
        If startOfMethodSpot = 0 Then Return MyBase.FixLine
        s = Mid(s, startOfMethodSpot + 1)

        startOfMethodSpot = InStr(s, ")", CompareMethod.Binary)
        If startOfMethodSpot = 0 Then Return MyBase.FixLine

        Dim secondArgDef As String
        secondArgDef = Left(s, startOfMethodSpot - 1)

        ' Entries keep their leading spaces after the split; they are trimmed only where a type
        ' name is taken out.
        Dim firstArgs() As String
        firstArgs = Split(firstArgDef, ",")

        Dim secondArgs() As String
        secondArgs = Split(secondArgDef, ",")

        ' lookForTypeParams picks which signature (1 or 2) later drives overload scoring; argIndex
        ' is the position of the calling argument to cast.
        Dim lookForTypeParams As Integer = 1
        Dim lastTypeSeen As String = ""
        Dim argIndex As Integer = 0

        Dim startOfLine As String

        ' startOfLine holds the text from the error column on, which is expected to begin with the
        ' called method; newText collects the rewritten line, starting from the text before the
        ' column.
        startOfLine = LineAfterColumn()

        Dim newText As String
        newText = LineBeforeColumn()

        ' Only the first differing position is used. With the example signatures position 0
        ' differs, so lastTypeSeen becomes "int" and argIndex 0. A generic T in the first
        ' signature names no concrete type, so the second signature's type is taken and scoring
        ' will follow the second list.
        For i As Integer = 0 To Math.Min(firstArgs.Length, secondArgs.Length) - 1
            If firstArgs(i) <> secondArgs(i) Then
                lastTypeSeen = firstArgs(i).Trim
                If lastTypeSeen = "T" Then
                    lastTypeSeen = secondArgs(i).Trim
                    lookForTypeParams = 2
                End If
                argIndex = i
                Exit For
            End If
        Next

        ' Both lists agree over the shorter length. If the second is longer, the calls differ only
        ' by extra parameters, so go straight to overload scoring with the second list.
        If lastTypeSeen = "" Then
            If secondArgs.Length > firstArgs.Length Then
                lookForTypeParams = 2
                GoTo TryCondAccess
            Else
                Return MyBase.FixLine()
            End If
        End If

        Dim acceptParams As Boolean = False

        ' A params parameter applies to every argument from argIndex onward; removing the
        ' 7-character "params " prefix leaves the declared type to cast to.
        If lastTypeSeen Like "params *" Then
            acceptParams = True
            lastTypeSeen = Mid(lastTypeSeen, 8)
        End If

        startOfMethodSpot = InStr(startOfLine, "(")
        If startOfMethodSpot = 0 Then Return MyBase.FixLine

        ' Copies through the opening bracket of the call so the loop starts at the first argument.
        newText &= Left(startOfLine, startOfMethodSpot)

        'Copy calling arguments until uncovering the one we want
        Dim scanCallingParameters As Integer

        scanCallingParameters = 0
        ' Each pass copies argLength characters plus the one character after them and moves
        ' startOfMethodSpot onto that character; the loop ends once that character is the closing
        ' bracket.
        While Mid(startOfLine, startOfMethodSpot, 1) <> ")"
            Dim argLength As Integer

            argLength = ModCSharpParsing.ArgLength(Mid(startOfLine, startOfMethodSpot + 1))

            If scanCallingParameters = argIndex OrElse (scanCallingParameters > argIndex AndAlso acceptParams <> False) Then
                ' If the argument already starts with this exact cast, another would change
                ' nothing, so overload scoring is tried instead.
                If Mid(startOfLine, startOfMethodSpot + 1) Like "(" & lastTypeSeen & ") *" Then
                    'Already an explicit cast - don't add another
                    GoTo TryCondAccess
                End If

                newText &= "(" & lastTypeSeen & ") "
            End If

            newText &= Mid(startOfLine, startOfMethodSpot + 1, argLength + 1)

            startOfMethodSpot += argLength + 1

            scanCallingParameters += 1

            ' Running past the end of the text means no closing bracket was met, so the line is
            ' left to the base handler.
            If startOfMethodSpot > startOfLine.Length Then Return MyBase.FixLine()
        End While

        newText &= Mid(startOfLine, startOfMethodSpot + 1)
        Fixed = True
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Ambiguous_call_best_guess_taken)
        Return newText
TryCondAccess:
        ' Overload-scoring path, reached when no cast could be inserted.
        Dim classes As New ArrayList

        Dim methodName As String = ""

        Dim argsToUse() As String
        If lookForTypeParams = 1 Then
            GetClassAndMethod1(classes, methodName)
            argsToUse = firstArgs
        Else
            GetClassAndMethod2(classes, methodName)
            argsToUse = secondArgs
        End If

        Dim allConstructors As New ArrayList

        For Each c As IClassDefinition In classes
            Dim tt As ArrayList
            ' Gathers every parameter list defined for methodName across all classes of that name,
            ' so every overload competes.
            tt = c.ArgumentDefinitionCollections(methodName)
            allConstructors.AddRange(tt)
        Next
        ' Keeps the highest ScoreArgTypes result against the chosen signature; on a tie the
        ' earlier overload wins, because only a strictly greater score replaces it.
        Dim bestScore As Integer = Integer.MinValue
        Dim bestConstructor As ArgumentDefinitionCollection = Nothing

        For Each ac As ArgumentDefinitionCollection In allConstructors
            Dim tempScore As Integer

            tempScore = ac.ScoreArgTypes(argsToUse)
            If tempScore > bestScore Then
                bestScore = tempScore
                bestConstructor = ac
            End If
        Next

        If bestConstructor Is Nothing Then
            Return MyBase.FixLine
        End If

        Dim idrTokens As ArrayList
        ' The call's reference token is needed to count its arguments; it is looked up by bare
        ' name, then with a leading dot, then by scanning the line's tokens for one whose C# text
        ' ends in "." and the name.
        idrTokens = IdentifierReferenceTokensFor(methodName)

        If idrTokens.Count = 0 Then
            idrTokens = IdentifierReferenceTokensFor("." & methodName)

            If idrTokens.Count = 0 AndAlso LogicalLine() IsNot Nothing Then
                For Each idrTk As IdentifierReferenceToken In LogicalLine.IdentifierReferenceTokens().Contents
                    If idrTk.ToTargetLanguage("") Like "*." & methodName Then
                        idrTokens.Add(idrTk)
                    End If
                Next
            End If

            If idrTokens.Count = 0 Then
                Return MyBase.FixLine()
            End If
        End If
        Dim callingArgs As Integer = DirectCast(idrTokens(0), IdentifierReferenceToken).CallingArgumentsCount
        Dim closeParen As Integer
        ' newText is rebuilt as the text before the column plus the call up to its matching
        ' closing bracket, so missing arguments can be appended inside it.
        closeParen = ModMain.FindMatchingRightParen(startOfLine, methodName.Length)
        If closeParen = -1 Then Return MyBase.FixLine
        newText = LineBeforeColumn() & Left(startOfLine, closeParen)

        ' Fills trailing parameters the call leaves out with their defaults; a required one among
        ' them means this overload cannot be met and the line is left alone. E.g. a best overload
        ' of 3 parameters, a call passing 2 and an optional third defaulting to 0 gives "M(a, b,
        ' 0)".
        For argI As Integer = callingArgs To bestConstructor.ContentsCount - 1
            Dim adef As ArgumentDefinition = DirectCast(bestConstructor.Contents(argI), ArgumentDefinition)
            If adef.IsOptional = False Then
                Return MyBase.FixLine
            End If
            newText &= ", " & adef.DefaultValue
        Next

        ' When the call already passes as many arguments as the overload takes, the argument list
        ' is rebuilt instead, casting each argument whose converted type differs from the matching
        ' type in the chosen signature.
        If callingArgs = bestConstructor.ContentsCount Then
            Dim i As Integer
            newText = LineBeforeColumn()
            i = InStr(startOfLine, "(")
            If i > 0 Then
                newText &= Left(startOfLine, i)

                Dim ctr As Integer = 0
                For Each cat As CallingArgumentTokenCollection In DirectCast(idrTokens(0), IdentifierReferenceToken).CallingArguments.Contents
                    Dim theArg As String
                    theArg = cat.ToTargetLanguage("")
                    Dim s1 As Boolean = False
                    If cat.TypeToTargetType(s1) <> Trim(argsToUse(ctr)) Then
                        theArg = ModMain.CastTo(theArg, Trim(argsToUse(ctr)))
                    End If
                    If ctr > 0 Then newText &= ", "
                    newText &= theArg
                    ctr += 1
                Next

                ' Resumes the original text after the call's closing bracket, found from its
                ' opening one.
                newText &= Mid(startOfLine, ModMain.FindMatchingRightParen(startOfLine, i - 1) + 1)
                Fixed = True
                Return newText
            End If
        End If

        newText &= Mid(startOfLine, closeParen + 1)
        InsertConversionNote(ModConversionNoteType.ConversionNoteType.Ambiguous_call_best_guess_taken)
        Fixed = True
        Return newText

    End Function

    ''' <summary>
    ''' Reads the first candidate after "properties: '" (13 characters), e.g. "A.M(int, string)'
    ''' gives class name "A" up to the first dot and method name "M" between that dot and the
    ''' bracket. Classes come from the project, and from its references only if the project has none
    ''' of that name. Both outputs are reset first, so unparsable text yields an empty list and an
    ''' empty name.
    ''' </summary>
    Private Sub GetClassAndMethod1(ByRef classLines As ArrayList, ByRef methodName As String)
        classLines = New ArrayList
        methodName = ""
        Dim at As Integer

        at = InStr(ErrorText, "properties: '")
        If at > 0 Then
            Dim t As String
            t = Mid(ErrorText, at + 13)

            Dim dotSpot As Integer
            dotSpot = InStr(t, ".")

            If dotSpot > 0 Then
                Dim className As String = Left(t, dotSpot - 1)
                Dim methSpot As Integer = InStr(t, "(")
                If methSpot > 0 AndAlso methSpot > dotSpot Then
                    methodName = Mid(t, dotSpot + 1, methSpot - dotSpot - 1)
                End If
                If Project IsNot Nothing Then
                    classLines = Project.ClassesNamed(className)
                    If classLines.Count = 0 Then
                        classLines.AddRange(Project.References.ClassesNamed(className))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same parsing as GetClassAndMethod1 but for the second candidate after " and '" (6
    ''' characters); it does not reset its outputs, so on a parse failure the caller's empty list
    ''' and empty name remain.
    ''' </summary>
    Private Sub GetClassAndMethod2(ByRef classLines As ArrayList, ByRef methodName As String)
        Dim at As Integer

        at = InStr(ErrorText, " and '")
        If at > 0 Then
            Dim t As String
            t = Mid(ErrorText, at + 6)

            Dim dotSpot As Integer
            dotSpot = InStr(t, ".")

            If dotSpot > 0 Then
                Dim className As String = Left(t, dotSpot - 1)
                Dim methSpot As Integer = InStr(t, "(")
                If methSpot > 0 AndAlso methSpot > dotSpot Then
                    methodName = Mid(t, dotSpot + 1, methSpot - dotSpot - 1)
                End If
                If Project IsNot Nothing Then
                    classLines = Project.ClassesNamed(className)
                    If classLines.Count = 0 Then
                        classLines.AddRange(Project.References.ClassesNamed(className))
                    End If
                End If
            End If
        End If
    End Sub

    Public Overrides Function ErrorNumber() As String
        Return "CS0121"
    End Function

End Class
