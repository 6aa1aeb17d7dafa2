''' <summary>
''' Repairs converted C# lines whose call passes a number of arguments that no overload accepts,
''' reading the method name and argument count from words of the compiler error text. FixLine tries
''' its strategies in a fixed order and checks the inherited Fixed flag between most of them. The
''' strategies are: closing a call left open, flagging late-bound calls, method-specific rewrites,
''' trimming surplus arguments, rewriting the call as an indexed array result, and appending
''' Type.Missing. Each strategy splits the line at the error column and rebuilds it by string
''' surgery around the call's parentheses. Some return the new line, while others offer it through
''' AddAvailableLine.
''' </summary>
Public NotInheritable Class CompilerErrorCS1501
    Inherits CSharpCompilerError
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ce As System.CodeDom.Compiler.CompilerError, project As VBProjectFile)
        MyBase.New(ce, project)
    End Sub
    Public Overrides Function FixLine() As String
        Dim fx As String
        ' The two halves of LineText may be adjusted below before any strategy receives them.
        Dim line_after_column = LineAfterColumn()
        Dim line_before_column = LineBeforeColumn()
        ' On VS2015-or-later projects, when the back half starts with the method name and the
        ' front half ends with a dot, the trailing identifier text measured by
        ' IdentifierLengthBackwards moves from the front half to the back. Later scans of the back
        ' half then see the qualifier along with the call.
        If ModMain.CurrentProject IsNot Nothing AndAlso ModMain.CurrentProject.IsVS2015OrGreater AndAlso line_after_column Like MethodName() & "*" AndAlso line_before_column Like "*." Then
            Dim identifier_length = ModCSharpParsing.IdentifierLengthBackwards(line_before_column)
            If identifier_length > 0 Then
                line_after_column = Right(line_before_column, identifier_length) & line_after_column
                ' When that identifier is the whole front half, the front half becomes empty.
                If Len(line_before_column) = identifier_length Then
                    line_before_column = ""
                Else
                    line_before_column = Left(line_before_column, Len(line_before_column) - ModCSharpParsing.IdentifierLengthBackwards(LineBeforeColumn))
                End If
            End If
        End If
        ' A line ending in an open parenthesis is a call cut short, and closing it yields an
        ' argumentless call: "Foo(" becomes "Foo();".
        If Right(Trim(LineText), 1) = "(" Then
            fx = Trim(LineText) & ");"
            Fixed = True
            Return fx
        End If
        ' A two-term reference whose first term is declared as object marks a late-bound call,
        ' which no change to the arguments repairs.
        Dim t = IdentifierReferenceToken()
        If t IsNot Nothing AndAlso t.Terms.ContentsCount = 2 Then
            Dim d As IIdentifierDefinition = t.FirstTerm.Definition
            If d IsNot Nothing AndAlso d.Type IsNot Nothing Then
                If d.Type.ToTargetLanguage("") = "object" Then
                    Return ProcessLateBinding()
                End If
            End If
        End If
        ' HandleWellKnownCases returns "" when no case applies, so Fixed, not the returned text,
        ' decides whether to stop here.
        fx = HandleWellKnownCases(line_before_column, line_after_column)
        If Fixed Then
            Return fx
        End If
        fx = RemoveExtraArguments(line_before_column, line_after_column)
        If Fixed Then
            Return fx
        End If
        ' Both steps below offer their result through AddAvailableLine and may set Fixed, while fx
        ' still holds what RemoveExtraArguments returned.
        HandleFunctionReturningArray(line_before_column, line_after_column)
        ' Type.Missing is appended only when the call has no named arguments or none can be found.
        If IdentifierReferenceToken() Is Nothing OrElse IdentifierReferenceToken.CallingArguments Is Nothing OrElse Not IdentifierReferenceToken.CallingArguments.HasNamedArguments Then
            AddTypeMissing(line_before_column, line_after_column)
        End If
        If Fixed Then
            Return fx
        End If
        Return MyBase.FixLine
    End Function
    ''' <summary>
    ''' Trims arguments from the end of the call when its single matching identifier reference takes
    ''' fewer than the error reports, and defers to the base class whenever an earlier fix exists.
    ''' </summary>
    Private Function RemoveExtraArguments(lbc As String, lac As String) As String
        If LastCompilerErrorFix() IsNot Nothing Then
            Return MyBase.FixLine
        End If
        'The last term before the paren. Keep ( in case it's a function pointer - no name associated with it.
        Dim line_id = ModCSharpParsing.IdentifierStartingAt(lac)
        ' The C# name is mapped back to its VB form for lookup; Mid from position 6 drops the five
        ' characters of "this.".
        If line_id Like "this.*" Then
            line_id = "Me." & Mid(line_id, 6)
        End If
        Dim id_refs = IdentifierReferenceTokensFor(line_id)
        ' A name qualified through ".Default." is retried without that segment when the first
        ' lookup finds nothing.
        If id_refs.Count = 0 And InStr(line_id, ".Default.") > 0 Then
            line_id = Replace(line_id, ".Default.", ".")
            id_refs = IdentifierReferenceTokensFor(line_id)
        End If
        ' Zero or several matches are ambiguous and go to the base class.
        If id_refs.Count <> 1 Then
            Return MyBase.FixLine
        End If
        Dim id_ref = CType(id_refs(0), IdentifierReferenceToken)
        If id_ref.NumberOfArguments >= NbrArguments() Then
            Return MyBase.FixLine
        End If
        ' With 3 arguments in the error and 1 on the token, RemoveLastArgument runs twice, so
        ' "Foo(a, b, c);" becomes "Foo(a);".
        For x = 1 To NbrArguments() - id_ref.NumberOfArguments
            lac = ModMain.RemoveLastArgument(lac)
        Next
        Fixed = True
        Return lbc & lac
    End Function
    ''' <summary>
    ''' For calls reported with zero arguments, deletes the first "()" in the back half, provided
    ''' the character after the first "(" is ")".
    ''' </summary>
    Private Function RemoveParenthesis(lbc As String, lac As String) As String
        If NbrArguments() <> 0 Then
            GoTo local_return
        End If
        Dim open_paren = InStr(lac, "(")
        If open_paren = 0 Then
            GoTo local_return
        End If
        Dim dot = InStr(lac, ".")
        If dot <> 0 AndAlso dot < open_paren Then
            Dim l = lbc & Mid(lac, dot + 1)
        End If
        If Mid(lac, open_paren + 1, 1) <> ")" Then
            GoTo local_return
        End If
        ' For "Foo().Bar", open_paren is 4: Left gives "Foo" and Right(9 - 4 - 1) gives ".Bar",
        ' producing "Foo.Bar".
        Dim new_line = lbc & Left(lac, open_paren - 1) & Right(lac, lac.Length - open_paren - 1)
        Fixed = True
        Return new_line
local_return:
        Return MyBase.FixLine
    End Function
    Private Sub AddTypeMissing(lbc As String, lac As String)
        ' Calls with 30 or more arguments are left alone.
        If NbrArguments() >= 30 Then
            Return
        End If
        AddAvailableLine(AddTypeMissingArgument(lbc, lac))
    End Sub
    Private Sub HandleFunctionReturningArray(lbc As String, lac As String)
        ' Only calls passing one to three arguments are considered for the array rewrite.
        If NbrArguments() >= 4 Then
            Return
        End If
        If NbrArguments() <= 0 Then
            Return
        End If
        Dim ird As IdentifierReferenceToken = IdentifierReferenceToken()
        If ird Is Nothing Then
            Return
        End If
        ' A known definition blocks the rewrite when its type is known and not an array, or when
        ' it converts to EnumMemberNameToken. A failed conversion throws and is swallowed, so
        ' checking continues; an unknown definition blocks nothing.
        If ird.Definition IsNot Nothing Then
            If ird.Definition.Type IsNot Nothing AndAlso Not ird.Definition.Type.IsArray Then
                Return
            End If
            Try
                Dim em As EnumMemberNameToken = ird.Definition
                Return
            Catch
            End Try
        End If
        ' A single argument whose first item is declared as System.String keeps the call form. Any
        ' exception while reaching that type is ignored, and the rewrite goes ahead.
        Try
            'Leave string arguments this way.
            If ird.CallingArgumentsCount = 1 Then
                If CType(CType(ird.CallingArguments(0), ArgumentCollection)(0), IdentifierReferenceToken).Definition.Type.FullName = "System.String" Then
                    Return
                End If
            End If
        Catch ex As Exception
        End Try
        Dim ss = ChangeToFunctionWithNoArgsReturningArray(lbc, lac)
        ' Nothing and "" compare equal here in VB, so neither is offered.
        If ss <> "" Then
            Fixed = True
            AddAvailableLine(ss)
        End If
    End Sub
    ''' <summary>
    ''' Rewrites calls to a fixed set of method names when the argument count matches, mostly by
    ''' appending Type.Missing, and sets Fixed on success.
    ''' </summary>
    Private Function HandleWellKnownCases(lbc As String, lac As String) As String
        Dim id_args_named = False
        If IdentifierReferenceToken() IsNot Nothing AndAlso IdentifierReferenceToken.CallingArguments IsNot Nothing Then
            id_args_named = IdentifierReferenceToken.CallingArguments.HasNamedArguments
        End If
        Dim method_name = MethodName()
        Select Case method_name
            Case "Dir"
                'Add option argument FileAttribute.Normal
                'Dir(a) -> Dir (a, FileAttribute.Normal)
                If NbrArguments() <> 1 Then
                    Exit Select
                End If
                If id_args_named Then
                    Exit Select
                End If
                Dim dir_start = InStr(lac, "Dir(")
                If dir_start = 0 Then
                    Exit Select
                End If
                ' For "x=Dir(a)", if ExpressionLength reports 1 for "a)", dir_start becomes 3 + 3
                ' + 1 = 7. Left gives "x=Dir(a" and the result is "x=Dir(a,
                ' FileAttribute.Normal)".
                Dim expression_len = ModCSharpParsing.ExpressionLength(Mid(lac, dir_start + 4))
                dir_start = dir_start + 3 + expression_len       '3=Len("Dir")
                'Not sure if the expression length function accounts for line continueation characters.
                Dim new_line = lbc & (Left(lac, dir_start) & ", FileAttribute.Normal" & Right(lac, lac.Length - dir_start))
                Fixed = True
                Return new_line
            Case "get_Range"
                'Range(
                If NbrArguments() <> 1 Then
                    Exit Select
                End If
                If id_args_named Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "Speak"
                'Add option argument Type.Missing
                'SpObj.Speak(a) -> .Speak (a, Type.Missing)
                If NbrArguments() <> 1 Then
                    Exit Select
                End If
                If id_args_named Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "Show"
                'Add Type.Missing
                'Show() -> Show (Type.Missing)
                If NbrArguments() <> 0 Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)

            Case "MoveTo"
                'Add Type.Missing
                'MoveTo(a, b) -> MoveTo (a, b, Type.Missing)
                If NbrArguments() <> 2 Then
                    Exit Select
                End If
                If id_args_named Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "Add"
                If NbrArguments() <> 0 Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "StopAll"
                If NbrArguments() <> 0 Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "Hide"
                If NbrArguments() <> 0 Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "LBound"
                If NbrArguments() <> 1 Then
                    Exit Select
                End If
                If id_args_named Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "UBound"
                If NbrArguments() <> 1 Then
                    Exit Select
                End If
                If id_args_named Then
                    Exit Select
                End If
                Return AddTypeMissingArgument(lbc, lac)
            Case "GetCommandLineArgs"
                Dim array_line = ChangeToFunctionWithNoArgsReturningArray(lbc, lac)
                If array_line <> "" Then
                    Fixed = True
                    Return array_line
                End If
            ' Covers the C# indexer form of Range, for example "this.Range[a]".
            Case "this"
                Dim identifier = ModCSharpParsing.IdentifierStartingAt(lac)
                If identifier Like "*.Range" AndAlso NbrArguments() = 1 AndAlso
                        Mid(lac, identifier.Length + 1, 1) = "[" AndAlso
                        Not id_args_named Then
                    ' The search starts just past "[". For "this.Range[a]", "]" is at position 13,
                    ' giving "this.Range[a, Type.Missing]".
                    Dim range_close = ModMain.SearchTargetLineFor(lac, "]", identifier.Length + 2)
                    If range_close > 0 Then
                        Dim new_line = lbc & (Left(lac, range_close - 1) & ", Type.Missing" & Mid(lac, range_close))
                        Fixed = True
                        Return new_line
                    End If
                End If
        End Select

        Return ""
    End Function
    ''' <summary>
    ''' Finds the first identifier reference in the logical line whose last term matches the method
    ''' name's last term, ignoring case. It is recomputed on every call and yields Nothing on
    ''' failure after logging the exception.
    ''' </summary>
    Private Function IdentifierReferenceToken() As IdentifierReferenceToken
        Try
            Dim last_term = ModMain.LastTerm(MethodName)
            If LogicalLine() IsNot Nothing AndAlso LogicalLine.Tokens IsNot Nothing Then
                For Each t In LogicalLine.Tokens.Contents
                    If t.IsIdentifierReferenceToken AndAlso ModMain.LastTerm(t.Value).ToUpper = last_term.ToUpper Then
                        Return CType(t, IdentifierReferenceToken)
                    End If
                Next
            End If
            Return Nothing
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Turns a call into an argumentless call indexed by the same arguments. For "Foo(i);" with one
    ''' argument, start_index becomes 5, new_line starts "Foo()[", the ")" is found at zero-based 5,
    ''' args is "i", and the result is "Foo()[i];". Failures return "" or Nothing.
    ''' </summary>
    Private Function ChangeToFunctionWithNoArgsReturningArray(lbc As String, lac As String) As String
        Try
            ' The first occurrence of the method name whose following text carries the error's
            ' argument count is taken as the call; otherwise scanning starts at position 1.
            Dim ma = ModMain.AllTargetLineMatchesFor(lac, MethodName)
            Dim start_index As Integer = 1
            If ma.Count <> 0 Then
                For Each m As Integer In ma
                    If ModMain.CountArguments(Mid(lac, m)) = NbrArguments Then
                        start_index = m
                        Exit For
                    End If
                Next
            End If
            ' When the back half begins with a parenthesised group, the scan skips past its
            ' matching ")" before looking for the call's own "(".
            If lac.Length > 0 AndAlso Left(Mid(lac, start_index), 1) = "(" Then
                Dim cil = ModMain.FindMatchingRightParen(Mid(lac, start_index), 1)
                If cil > 0 Then
                    start_index += cil + 1
                End If
            End If
            start_index += InStr(Mid(lac, start_index), "(")
            If start_index = 0 Then
                Return Nothing
            End If
            Dim new_line = lbc & (Left(lac, start_index - 1) & ")[")
            ' FindMatchingRightParen receives the zero-based index of "(" (start_index - 2), and
            ' its result is a zero-based index of ")"; -1 means no match.
            Dim close_index = ModMain.FindMatchingRightParen(lac, start_index - 2)
            If close_index = -1 Then
                Return ""
            End If
            Dim args = Mid(lac, start_index, close_index - start_index + 1)
            If args Like "*Type.Missing" OrElse args Like "*.Text" OrElse args Like "*.ToString" OrElse args Like "*:*" Then
                Return ""
            End If
            new_line &= args
            new_line &= "]" & Mid(lac, close_index + 2)
            Return new_line
        Catch ex As Exception
            ModMain.HandleException(ex)
        End Try
        Return Nothing
    End Function
    Private Function AddTypeMissingArgument(lbc As String, lac As String) As String
        Return AddArgument(lbc, lac, "Type.Missing")
    End Function
    ''' <summary>
    ''' Adds an argument at the end of the argument list.
    ''' </summary>
    Private Function AddArgument(lbc As String, lac As String, s As String) As String
        ' Locates the call the same way as ChangeToFunctionWithNoArgsReturningArray and then
        ' inserts before its ")". For "Show();" with 0 arguments, start_index is 6, the ")" is at
        ' zero-based 5, and the result is "Show(Type.Missing);". "Dir(a);" with 1 argument becomes
        ' "Dir(a, Type.Missing);".
        Try
            Dim ma = ModMain.AllTargetLineMatchesFor(lac, MethodName)
            Dim start_index As Integer = 1
            If ma.Count <> 0 Then
                For Each m As Integer In ma
                    If ModMain.CountArguments(Mid(lac, m)) = NbrArguments Then
                        start_index = m
                        Exit For
                    End If
                Next
            End If
            start_index += InStr(Mid(lac, start_index), "(")
            If start_index = 0 Then
                Return lbc & lac
            End If
            start_index = ModMain.FindMatchingRightParen(lac, start_index - 2)
            If start_index = -1 Then
                Return lbc & lac
            End If
            Dim args As String
            ' With no existing arguments, the new one needs no leading comma.
            If NbrArguments() = 0 Then
                args = s
            Else
                args = ", " & s
            End If
            ' Setting Fixed here is how AddTypeMissing and the well-known cases end FixLine's
            ' search.
            Fixed = True
            Return lbc & Left(lac, start_index) & args & Right(lac, lac.Length - start_index)
        Catch ex As Exception
            ' The fallback rebuilds the unmodified line from LineBeforeColumn and LineAfterColumn
            ' rather than from the parameters.
            Return LineBeforeColumn() & LineAfterColumn()
        End Try
    End Function
    ''' <summary>
    ''' Replaces the line with itself plus a trailing warning comment and a conversion note, marking
    ''' the fix as late binding.
    ''' </summary>
    Private Function ProcessLateBinding() As String
        If TargetLine IsNot Nothing Then
            ' If the target line already carries a late-binding fix, the line is returned
            ' unchanged so the warning is not added twice.
            For Each fx As CompilerErrorFix In TargetLine.Fixes.Contents
                If fx.CompilerError.FixMethod = ModFixMethod.FixMethod.Late_Binding Then
                    Fixed = True
                    FixMethod = ModFixMethod.FixMethod.Late_Binding
                    Return LineText
                End If
            Next
        End If
        InsertConversionNote(Global.vbtocs.ModConversionNoteType.ConversionNoteType.Late_Binding)
        ' Candidate lines from other strategies are discarded, so only the warning line stands.
        TargetLine.AvailableLines.Clear()
        TargetLine.AvailableLines.Clear()
        Dim fx1 = String.Format("{0} // {1} '{2}' is late bound, which isn't supported in C#.  Change the object variable to a specific type which implements '{2}' and convert again.", LineText, "LorneRex Warning:", MethodName)
        Fixed = True
        FixMethod = ModFixMethod.FixMethod.Late_Binding
        Return fx1
    End Function
    ''' <summary>
    ''' Word 4 of the error text is taken as the method name. NbrArguments converts word 6 with
    ''' CInt, which throws if that word is not numeric.
    ''' </summary>
    Private Function MethodName() As String
        Return ErrorTextWord(4)
    End Function
    Private Function NbrArguments() As Integer
        Return CInt(ErrorTextWord(6))
    End Function
    Public Overrides Function ErrorNumber() As String
        Return "CS1501"
    End Function
End Class
