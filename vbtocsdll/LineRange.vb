''' <summary>
''' Marks out a span of logical lines that begins at a given line and ends just before the first
''' later line that a subclass's ShouldEndRange accepts, then answers questions about the lines in
''' that span. The constructor stores BeginningLine and at once computes EndingLine, so the subclass
''' override runs during base construction, before the subclass's own field initializers and
''' constructor body. AllLogicalLines builds the inclusive list from BeginningLine to EndingLine,
''' and the goto, label, Resume, On Error and variable-definition queries each filter a fresh copy
''' of it.
''' </summary>
Public MustInherit Class LineRange
    '***************************************************************************************
    'Attributes
    '***************************************************************************************

    Public BeginningLine, EndingLine As LogicalLine

    '***************************************************************************************
    'Methods
    '***************************************************************************************

    Protected MustOverride Function ShouldEndRange(ByVal l As LogicalLine) As Boolean

    '*************************************************************************************
    'New
    '
    'Purpose: Create the object
    '*************************************************************************************
    Public Sub New(ByVal startLine As LogicalLine)

        BeginningLine = startLine
        ' PopulateEndingLine starts from BeginningLine, so BeginningLine must be assigned first; a
        ' Nothing start line makes the walk throw, which the handler there catches, leaving
        ' EndingLine Nothing.
        PopulateEndingLine()

    End Sub

    '*************************************************************************************
    'PopulateEndingLine
    '
    'Written On: 1/22/16
    '
    'Purpose: Determine the ending line
    '*************************************************************************************
    Private Sub PopulateEndingLine()

        Try

            Dim l As LogicalLine

            l = BeginningLine.NextLogicalLine

            Do While Not l Is Nothing

                If ShouldEndRange(l) = True Then
                    EndingLine = l.PreviousLogicalLine
                    Return

                ElseIf l.IsAggregateLogicalLine = True Then
                    ' A nested block is skipped whole: once its opening line has been tested, the
                    ' walk jumps to its closing line and then steps past it, so no line inside the
                    ' block, nor the closing line, can end the outer range.
                    Dim closureLine As AggregateClosureLine
                    closureLine = CType(l, AggregateLogicalLine).ClosingLine

                    If closureLine Is Nothing Then
                        ShouldntGetHere()
                    Else
                        l = closureLine
                    End If
                End If

                l = l.NextLogicalLine
            Loop

            ' Reached only when the chain of next lines runs out with no line ending the range;
            ' EndingLine has not been assigned at this point.
            ShouldntGetHere()

        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    '*************************************************************************************
    'VBFile
    '
    'Written On: 1/21/16
    '
    'Purpose: Return the vb file
    '*************************************************************************************
    Public Function VBFile() As VBFile

        ' VBFile, TargetLines and ContainingRoutineLine return Nothing rather than throwing when
        ' the range has no start line.
        If BeginningLine Is Nothing Then
            Return Nothing
        End If

        Return BeginningLine.File

    End Function

    '*************************************************************************************
    'TargetLines
    '
    'Written On: 1/21/16
    '
    'Purpose: Get target lines
    '*************************************************************************************
    Public Function TargetLines() As TargetLineCollection

        Dim currentFile As VBFile

        currentFile = VBFile()

        If currentFile Is Nothing Then
            Return Nothing
        End If

        Return currentFile.TargetLines

    End Function

    '*************************************************************************************
    'ContainingRoutineLine
    '
    'Written On: 1/27/16
    '
    'Purpose: Return the containing routine
    '*************************************************************************************
    Public Function ContainingRoutineLine() As RoutineLineAbstract

        If BeginningLine Is Nothing Then
            Return Nothing
        End If

        Return BeginningLine.ContainingRoutineLine()

    End Function

    '*************************************************************************************
    'AddToTargetLines
    '
    'Written On: 1/21/16
    '
    'Purpose: Add to the target lines
    '*************************************************************************************
    Public Sub AddToTargetLines(ByVal text As String, Optional ByVal l As LogicalLine = Nothing)
        ' With no Nothing check, this needs a start line that resolves to a file; otherwise the
        ' Add call throws.
        TargetLines.Add(text, l)
    End Sub

    '*************************************************************************************
    'AllLogicalLines
    '
    'Written On: 1/21/16
    '
    'Purpose: Returns all logical lines in the range
    '*************************************************************************************
    Public Function AllLogicalLines() As LogicalLineCollection

        Dim c As New LogicalLineCollection()

        Try

            Dim line As LogicalLine

            line = BeginningLine

            Do While Not line Is Nothing AndAlso Not line Is EndingLine

                c.Add(line)
                line = line.NextLogicalLine
            Loop

            If line Is EndingLine Then
                c.Add(line)
            End If

            ' line is Nothing here only when the chain ended before EndingLine was met; the lines
            ' gathered so far are still returned, either below or from the handler.
            If line Is Nothing Then
                ShouldntGetHere()
            End If

            Return c

        Catch ex As Exception
            HandleException(ex)
            Return c
        End Try

    End Function

    '*************************************************************************************
    'GotoLines
    '
    'Written On: 1/27/16
    '
    'Purpose: Return the goto lines
    '*************************************************************************************
    Public Function GotoLines() As ArrayList

        Dim a As New ArrayList()

        ' Each of these queries calls AllLogicalLines again, so every call re-walks the range and
        ' returns a new ArrayList in line order.
        For Each line As LogicalLine In AllLogicalLines().Contents

            If line.IsGotoLine() = True Then
                a.Add(line)
            End If
        Next

        Return a

    End Function

    '*************************************************************************************
    'OnErrorGotoLabelLines
    '
    'Written On: 1/25/16
    '
    'Purpose: Return the "On Error Goto line" lines
    '*************************************************************************************
    Public Function OnErrorGotoLabelLines() As ArrayList

        Dim a As New ArrayList()

        For Each line As LogicalLine In AllLogicalLines().Contents

            If line.IsOnErrorGotoLabelLine() = True Then
                a.Add(line)
            End If
        Next

        Return a

    End Function

    '*************************************************************************************
    'OnErrorGotoLabelLineTargets
    '
    'Written On: 1/24/16
    '
    'Purpose: Return the targets of On Error Go To lines
    '*************************************************************************************
    Public Function OnErrorGotoLabelLineTargets() As ArrayList

        Dim a As New ArrayList()

        For Each line As LogicalLine In AllLogicalLines().Contents

            If line.IsOnErrorGotoLabelLine() = True Then

                Dim label As LabelLine

                label = CType(line, OnErrorGotoLabelLine).LabelLine

                ' A label named by several On Error Goto lines is added once, so three such lines
                ' pointing at two labels give two entries, in order of first appearance.
                If Not label Is Nothing AndAlso a.Contains(label) = False Then
                    a.Add(label)
                End If
            End If
        Next

        Return a

    End Function

    '*************************************************************************************
    'ErrorHandlerLineRanges
    '
    'Written On: 1/25/16
    '
    'Purpose: Return error handler line ranges
    '*************************************************************************************
    Public Function ErrorHandlerLineRanges() As ArrayList

        Dim a As New ArrayList()

        ' The targets hold no duplicates, so each label adds at most one range; labels without an
        ' error handler range add nothing.
        For Each target As LabelLine In OnErrorGotoLabelLineTargets()

            If Not target.ErrorHandlerLineRange Is Nothing Then
                a.Add(target.ErrorHandlerLineRange)
            End If
        Next

        Return a

    End Function

    '*************************************************************************************
    'LabelLines
    '
    'Purpose: Return labels
    '*************************************************************************************
    Public Function LabelLines() As ArrayList

        Dim a As New ArrayList()

        For Each line As LogicalLine In AllLogicalLines().Contents

            If line.IsLabelLine = True Then
                a.Add(line)
            End If
        Next

        Return a

    End Function

    '*************************************************************************************
    'ResumeLines
    '
    'Purpose: Return "Resume" lines
    '*************************************************************************************
    Public Function ResumeLines() As ArrayList

        Dim a As New ArrayList()

        For Each line As LogicalLine In AllLogicalLines().Contents

            If line.IsResumeLine = True Then
                a.Add(line)
            End If
        Next

        Return a

    End Function

    '*************************************************************************************
    'IsInsideOfRange
    '
    'Written On: 1/27/16
    '
    'Purpose: Returns true if the passed line is inside of this range
    '*************************************************************************************
    Public Function IsInsideOfRange(ByVal l As LogicalLine) As Boolean

        Try

            ' A line from another file is outside the range only when both files are known; if
            ' either is Nothing, only line numbers decide.
            If Not l.File Is Nothing AndAlso Not BeginningLine.File Is Nothing AndAlso Not l.File Is BeginningLine.File Then
                Return False
            End If

            ' Both ends are inclusive: a range from 10 to 13 contains 10 and 13 but not 14. A
            ' Nothing argument or EndingLine throws, and the handler reports False.
            If l.LineNumber >= BeginningLine.LineNumber AndAlso l.LineNumber <= EndingLine.LineNumber Then
                Return True
            End If

            Return False
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try

    End Function

    '*************************************************************************************
    'ReferencedVariableDefinitionLines
    '
    'Written On: 8/17/17
    '
    'Purpose: Return referenced variable definition lines
    '*************************************************************************************
    Public Function ReferencedVariableDefinitionLines() As LogicalLineCollection

        Dim c As New LogicalLineCollection()

        Try

            For Each l As LogicalLine In AllLogicalLines().Contents

                ' Collects each defining line once, in order of first reference; references with
                ' no definition, or whose definition is not a variable name, are skipped.
                For Each t As IdentifierReferenceToken In l.IdentifierReferenceTokens().Contents
                    If Not t.Definition Is Nothing Then
                        If t.Definition.IsVariableNameToken() Then
                            Dim l2 As LogicalLine
                            l2 = CType(t.Definition, VariableConstantNameToken).LogicalLine

                            If Not l2 Is Nothing AndAlso c.Contains(l2) = False Then
                                c.Add(l2)
                            End If
                        End If
                    End If
                Next
            Next

            Return c

        Catch ex As Exception
            ' On an exception the definitions found so far are returned, not Nothing.
            HandleException(ex)
            Return c
        End Try

    End Function

End Class
