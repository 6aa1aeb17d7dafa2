''' <summary>
''' Wraps one line of generated C# text and ties it back to the VB LogicalLine it came from.
''' Questions about the project, continuation, dead code and routines go through that logical line,
''' and the answer is False or Nothing when there is none. Each line keeps its own history of
''' applied compiler-error fixes, which LineAlreadyTried and OriginalLineText read to avoid
''' repeating a fix and to recover the pre-fix text. Other helpers search neighbouring lines through
''' the NextTargetLine and PreviousSignificantTargetLine links, or compare text.
''' </summary>
Public NotInheritable Class TargetLine
    Inherits BasicTargetLine

    Public LogicalLine As LogicalLine

    Private m_Fixes As CompilerErrorFixCollection


    Public Sub New()
    End Sub

    ''' <summary>
    ''' The new line appends itself to the logical line's TargetLines and classifies its text
    ''' immediately.
    ''' </summary>
    Public Sub New(ByVal text As String, l As LogicalLine)
        Me.New()
        Me.Text = text
        LogicalLine = l
        If l IsNot Nothing Then
            l.TargetLines.Add(Me)
        End If
        Classify()
    End Sub

    ''' <summary>
    ''' Created on first read, so callers see Nothing only after it has been explicitly set to
    ''' Nothing.
    ''' </summary>
    Public Property Fixes As CompilerErrorFixCollection
        Get
            If m_Fixes Is Nothing Then
                m_Fixes = New CompilerErrorFixCollection()
            End If

            Return m_Fixes
        End Get
        Set(value As CompilerErrorFixCollection)
            m_Fixes = value
        End Set
    End Property


    ''' <summary>
    ''' Has this line already been attempted to have a compiler error fix applied?
    ''' </summary>
    ''' <param name="line"></param>
    ''' <returns></returns>
    Public Function LineAlreadyTried(line As String) As Boolean
        ' Matching ignores leading and trailing whitespace, and either side of a fix counts, so a
        ' line reverted to its pre-fix text is also reported as tried.
        For Each fix As CompilerErrorFix In Fixes.Contents
            If fix.TextAfter.Trim() = line.Trim() OrElse fix.TextBefore.Trim() = line.Trim() Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns VBProjectFile of this targetline 
    ''' </summary>
    ''' <returns></returns>
    Public Function Project() As VBProjectFile
        If Not IsNothing(LogicalLine) Then
            Return LogicalLine.Project()
        Else
            Return Nothing
        End If
    End Function


    Public Overrides Function VbHasLineContinuation() As Boolean
        If LogicalLine IsNot Nothing AndAlso LogicalLine.HasLineContinuation Then
            Return True
        Else
            Return False
        End If
    End Function


    Public Overrides Function IsDead() As Boolean
        If LogicalLine IsNot Nothing Then
            Return LogicalLine.IsDead
        Else
            Return False
        End If
    End Function


   
    ''' <summary>
    ''' Find the end of the function that contains us.
    ''' </summary>
    ''' <returns></returns>
    Public Function FindEndOfFunction() As TargetLine
        Dim ProposedReturn As TargetLine
        Dim t As TargetLine
        ' is it a one-line function?
        t = CType(PreviousSignificantTargetLine(), TargetLine)
        Dim l = LogicalLine

        ' On the closing brace of an end-routine line, the line itself is the end. For an
        ' end-property whose previous significant line ends a Get, that previous line is returned
        ' instead.
        If IsEndingBracket() AndAlso l IsNot Nothing AndAlso l.IsEndRoutineLine() Then
            If l.IsEndPropertyLine() AndAlso t IsNot Nothing AndAlso t.LogicalLine IsNot Nothing AndAlso t.LogicalLine.IsEndGetLine() Then
                Return t
            Else
                Return Me
            End If
        End If

        ' A blank line directly after such a closing brace returns that brace line.
        If Classify() = TargetLineType.BLANK AndAlso t IsNot Nothing AndAlso t.IsEndingBracket() AndAlso
        t.LogicalLine IsNot Nothing AndAlso t.LogicalLine.IsEndRoutineLine() Then
            Return CType(PreviousSignificantTargetLine(), TargetLine)
        End If

        ' Otherwise the search moves forward to the first closing brace of an end-routine line,
        ' returning Nothing if the chain runs out.
        ProposedReturn = CType(NextTargetLine, TargetLine)
        While Not IsNothing(ProposedReturn)
           

            l = ProposedReturn.LogicalLine
            If l IsNot Nothing AndAlso l.IsEndRoutineLine() AndAlso ProposedReturn.IsEndingBracket() Then
                Return ProposedReturn
            End If

            ProposedReturn = CType(ProposedReturn.NextTargetLine, TargetLine)
        End While

        Return Nothing
    End Function

   


    Public Function IsRoutineLine() As Boolean
        If IsNothing(LogicalLine) Then
            Return False
        Else
            Return LogicalLine.IsRoutineLineAbstract()
        End If
    End Function

    Public Function IsInterfaceLine() As Boolean
        If IsNothing(LogicalLine) Then
            Return False
        Else
            Return LogicalLine.IsInterfaceLine()
        End If
    End Function

    ''' <summary>
    ''' Find the most immediate containing for each variable.
    ''' </summary>
    ''' <returns></returns>
    Public Function ContainingForEachVariable() As String
        Try
            Dim Result As TargetLine

            Result = CType(ContainingForEachLine(), TargetLine)
            If Result Is Nothing Then
                Return ""
            End If

            Dim vbCode = Result.Text

            ' Splits on single spaces and returns the token before "in", so "foreach (var item in
            ' list)" yields item. The result is empty when there is no enclosing loop or no "in"
            ' token.
            Dim s() = vbCode.Split(Chr(32))

            For i As Integer = 0 To s.Length - 1
                Dim s1 As String = s(i)
                If s1 = "in" Then
                    Return s(i - 1)
                End If
            Next

            Return ""
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

   

    ''' <summary>
    ''' Generate an unused temp var name for a new name for the desired variable.
    ''' </summary>
    ''' <param name="desiredName"></param>
    ''' <returns></returns>
    Public Function MakeTempVarName(desiredName As String) As String
        Try
            Dim r As RoutineLineAbstract


            ' The name is normalized first, and the containing routine picks the unused variant;
            ' without a logical line or routine, the normalized name is returned unchanged.
            desiredName = FixTempVariableName(desiredName)

            If LogicalLine Is Nothing Then
                ShouldntGetHere()
                Return desiredName
            Else
                r = LogicalLine.ContainingRoutineLine()

                If r Is Nothing Then
                    ShouldntGetHere()
                    Return desiredName
                Else
                    Return r.MakeTempVarName(desiredName)
                End If
            End If
        Catch ex As Exception
            HandleException(ex)
            Return desiredName
        End Try


    End Function

    Public Function OriginalLineText() As String
        If Fixes.ContentsCount() = 0 Then
            Return Text
        Else

            ' The first recorded fix holds the text as it was before any fix was applied.
            Return CType(Fixes.First, CompilerErrorFix).TextBefore
        End If
    End Function

    ''' <summary>
    ''' Calculate a score of how many characters of the given text can be matched in this line.
    ''' </summary>
    ''' <param name="targetLineText"></param>
    ''' <returns></returns>
    Public Function ScoreTextMatch(targetLineText As String) As Integer
        Dim ReturnValue As Integer
        Dim s As String
        Dim t As String
        Dim ct As Char()
        Dim i As Char


        Dim ndx As Integer

        ReturnValue = 0
        s = Text.Trim()
        ct = targetLineText.Trim().ToCharArray()

        ' Each character of the given text is sought in what remains of this line's trimmed text,
        ' and a found occurrence is removed so it counts only once. For line "abc" and text "aab":
        ' the first a matches, leaving "bc"; the second a finds nothing; b matches, leaving "c";
        ' the score is 2.
        For Each i In ct

            ndx = InStr(s, CStr(i))


            If ndx <> 0 Then
                ReturnValue += 1
                t = CStr(IIf(ndx = 1, "", Left(s, ndx - 1))) & CStr(IIf(ndx = s.Length, "", Mid(s, ndx + 1)))
                s = t
            End If
        Next


        Return ReturnValue
    End Function

End Class
