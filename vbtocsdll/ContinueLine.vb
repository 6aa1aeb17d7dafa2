''' <summary>
''' Represents a Visual Basic Continue statement and emits either continue; or a goto. Parse records
''' which loop keyword the statement names. GenerateLabelIfNecessary later decides whether a label
''' is needed and places or reuses one before that loop's closing line. ToTargetLanguage then writes
''' continue; or goto with the stored label. Both constructors register the line in
''' ExitAndContinueLines.
''' </summary>
Public Class ContinueLine
    Inherits NonAggregateLogicalLine

    Private _continueType As ContinueType
    ''' <summary>
    ''' Stays empty for a plain continue; only GenerateLabelIfNecessary sets it.
    ''' </summary>
    Private _gotoLabel As String

    Public Sub New()
        ExitAndContinueLines.Add(Me)
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ExitAndContinueLines.Add(Me)
    End Sub

    Public Overrides Function IsContinueLine() As Boolean
        Return True
    End Function

    Public Function IsComplexContinue() As Boolean
        ' A bare Continue with no loop keyword is always simple.
        If _continueType = ContinueType.NotSpecified Then Return False

        ' The first loop line met among the containing lines decides the result: for example,
        ' Continue For whose first loop found is a Do loop is complex.
        For Each cl As LogicalLine In ContainingLines()
            If cl.IsDoLine Then
                Return _continueType <> ContinueType.Do
            ElseIf cl.IsWhileLine Then
                Return _continueType <> ContinueType.While
            ElseIf cl.IsForLineAbstract Then
                Return _continueType <> ContinueType.For
            End If
        Next

        ' Reached only when no containing loop line exists, and treated as simple.
        ShouldntGetHere()
        Return False
    End Function

    Public Sub GenerateLabelIfNecessary()
        If Not IsComplexContinue() Then
            _gotoLabel = ""
            Return
        End If

        ' Builds a label such as continueFor: from the enum name, with any square brackets
        ' removed.
        Dim prefix As String = "continue" & _continueType.ToString
        prefix = Replace(prefix, "[", "")
        prefix = Replace(prefix, "]", "")
        prefix = prefix & ":"

        ' Find the first AggregateLine up the ladder that has a label list:

        Dim labels As New Hashtable

        ' Uses the label list of the first named aggregate found; if none is found, an empty table
        ' is used.
        For Each al As LogicalLine In ContainingLines()
            If al.IsNamedAggregateLogicalLine Then
                Dim nal As NamedAggregrateLogicalLine = DirectCast(al, NamedAggregrateLogicalLine)
                labels = nal.Labels
                Exit For
            End If
        Next

        Dim counter As Integer = 0
        Dim basicLabel As String = prefix
        Dim label As String = basicLabel

        ' Adds a counter until the label is unused; if continueFor: is taken, continueFor1: is
        ' tried next.
        While labels.ContainsKey(label)
            counter = counter + 1
            label = Left(basicLabel, basicLabel.Length - 1) & counter.ToString & ":"
        End While

        Dim startLine As AggregateLogicalLine = Nothing

        ' Finds the loop line of the named kind; a Do loop is recognised by its first token.
        For Each ll As LogicalLine In ContainingLines()
            If (ll.FirstLogicalToken.IsDoToken AndAlso _continueType = ContinueType.Do) OrElse (ll.IsWhileLine AndAlso _continueType = ContinueType.While) OrElse _
                    (ll.IsForLine AndAlso _continueType = ContinueType.For) Then
                startLine = DirectCast(ll, AggregateLogicalLine)
                Exit For
            End If
        Next

        ' Find the end of the loop:

        Dim ll2 As LogicalLine = NextLogicalLine

        ' Scans forward for that loop's closing line. An existing label just before it is reused;
        ' otherwise a new label line is added and recorded, so later Continue statements choose a
        ' fresh name.
        While Not IsNothing(ll2)
            If ll2.IsAggregateClosureLine AndAlso DirectCast(ll2, AggregateClosureLine).StartingLine Is startLine Then
                If ll2.PreviousSigificantLine.IsLabelLine Then
                    label = DirectCast(ll2.PreviousSigificantLine, LabelLine).Name.Value
                Else
                    ll2.PreviousLogicalLine.AddSubsequentLabelLine(label)
                    labels.Add(label, label)
                End If

                Exit While
            End If

            ll2 = ll2.NextLogicalLine

            ' Stops at the end of the routine so the scan does not run past it.
            If ll2.IsEndRoutineLine Then Exit While
        End While

        ' Drops the trailing colon so the name fits "goto name;".
        _gotoLabel = Left(label, label.Length - 1)
    End Sub

    Protected Overrides Function Parse() As Boolean
        ' When several loop keywords appear, later checks overwrite earlier ones, so While wins
        ' over Do and Do wins over For.
        _continueType = ContinueType.NotSpecified
        If Tokens.AnyTokenIs(GetType(ForToken)) Then _continueType = ContinueType.For
        If Tokens.AnyTokenIs(GetType(DoToken)) Then _continueType = ContinueType.Do
        If Tokens.AnyTokenIs(GetType(WhileToken)) Then _continueType = ContinueType.While
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If _gotoLabel = "" Then
            Return "continue;"
        End If

        Return "goto " & _gotoLabel & ";"
    End Function

End Class
