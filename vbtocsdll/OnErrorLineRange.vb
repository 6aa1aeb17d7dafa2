''' <summary>
''' Lines governed by one On Error GoTo label statement. They are written as a C# try block,
''' followed by a catch that either runs the handler inline or jumps to it.
''' </summary>
Public Class OnErrorLineRange
    Inherits LineRange

    Public OnErrorGotoLine As OnErrorGotoLabelLine

    ' True if this OnErrorLineRange is too complicated to convert to a .NET try/catch block
    Public IsUnconvertable As Boolean

    ' True if this OnErrorLineRange will be preceded by a local variable
    Public RequiresVariableToConvert As Boolean

    Public FailedCombinationAttempts As New ArrayList


    ''' <summary>
    ''' The start line is linked back to this range. AdjustBeginningLine runs last because it reads
    ''' the BeginningLine and EndingLine that the base constructor set.
    ''' </summary>
    Public Sub New(startLine As OnErrorGotoLabelLine)

        MyBase.New(startLine)

        OnErrorGotoLine = startLine
        startLine.OnErrorLineRange = Me
        AdjustBeginningLine()
    End Sub

    Private _ErrorHandlerVariableName As String = ""
    Private Const ErrorHandlerVariableBase As String = "errorHandler"
    ''' <summary>
    ''' The name is built on first use from the containing routine, so it does not clash with that
    ''' routine's other temporaries. With no routine, "errorHandler" is returned and not cached.
    ''' </summary>
    Public ReadOnly Property ErrorHandlerVariableName As String
        Get
            If _ErrorHandlerVariableName = "" Then
                Dim rlc As RoutineLineAbstract = ContainingRoutineLine()
                If rlc Is Nothing Then
                    ShouldntGetHere()
                    Return ErrorHandlerVariableBase
                End If
                _ErrorHandlerVariableName = rlc.MakeTempVarName(ErrorHandlerVariableBase)
            End If
            Return _ErrorHandlerVariableName
        End Get
    End Property

    ''' <summary>
    ''' The range ends at a routine exit, another On Error GoTo label, an On Error GoTo 0, or a
    ''' label that is the target of an On Error GoTo. A Return stays inside: its value is the try's.
    ''' </summary>
    Protected Overrides Function ShouldEndRange(l As LogicalLine) As Boolean

        If l.IsExitFromRoutine() AndAlso Not l.IsReturnLine() Then Return True
        If l.IsOnErrorGotoLabelLine() Then Return True

        If l.IsOnErrorGotoZeroLine() Then
            ' As a side effect of this check, the GoTo 0 line is marked as closing this range.
            CType(l, OnErrorGotoZeroLine).ConversionState = OnErrorGotoZeroConversionStateEnum.TerminateOnErrorGotoLabel
            Return True
        End If

        If l.IsLabelLine() Then
            If CType(l, LabelLine).OnErrorGotoLines.Count > 0 Then Return True
        End If

        Return False


    End Function


    ''' <summary>
    ''' A try block must enclose both its first and last lines. When they have different parents,
    ''' the start moves back to the nearest earlier line that shares the ending line's parent. The
    ''' try then begins before the On Error line, so a variable must record which handler is active.
    ''' </summary>
    Public Sub AdjustBeginningLine()

        Dim el = EndingLine
        If el Is Nothing Then Return
        Dim p As AggregateLogicalLine = el.Parent
        If p Is Nothing Then Return
        If BeginningLine.Parent Is p Then Return

        ' this is a hack, because of problems in LineRange.BeginningLine and EndingLine

        Dim l = BeginningLine.PreviousLogicalLine
        ' The search stops at the routine's own line, so it never leaves the routine.
        Do Until l Is Nothing OrElse l.Parent Is p OrElse l.IsRoutineLineAbstract
            l = l.PreviousLogicalLine
        Loop
        If l.Parent Is p Then
            BeginningLine = l
            RequiresVariableToConvert = True
            Return
        End If
        ShouldntGetHere()
    End Sub
    Public Sub AddStartOfTryBlockToTargetLines()
        Try
            Dim csLine As String

            ' Writes "string <name> = <label literal>;" when the range starts at the On Error
            ' line. Otherwise it writes null, because the try begins before the On Error line
            ' runs.
            If RequiresVariableToConvert Then
                csLine = "string " & ErrorHandlerVariableName & " = "
                If BeginningLine Is OnErrorGotoLine Then
                    csLine &= (OnErrorGotoLine).LabelLine.LabelAsStringLiteral & ";"
                Else
                    csLine &= "null;"
                End If
                AddToTargetLines(csLine, OnErrorGotoLine)
            End If

            csLine = "try" & vbCrLf & "{"
            AddToTargetLines(csLine, OnErrorGotoLine)

        Catch ex As Exception
            ' Exceptions while writing output go to HandleException instead of propagating.
            HandleException(ex)
        End Try
    End Sub

    Public Sub AddCatchBlockToTargetLines()
        Try
            Dim csLine As String = ""

            Dim l As BasicTargetLine = TargetLines().LastSignificantTargetLine()
            If l IsNot Nothing AndAlso l.LineClassification = TargetLineType.LABEL Then
                ' there may be no labeled continue statement in C#
                ' (a SyntaxWarning will be made)
                ' so add an empty statement immediately before the
                ' closing brace.
                AddToTargetLines(";")
            End If

            AddToTargetLines("}")  '  so end the try block

            AddToTargetLines("catch" & vbCrLf & "{", (OnErrorGotoLine).LabelLine)

            ' Without the variable, exactly one handler applies, so only the first handler range
            ' and the first label target are used.
            If Not RequiresVariableToConvert Then
                ' assume that the OnErrorGotoLine does not have "On {KeywordList} Error Goto"
                Dim splr As ErrorHandlerLineRange = CType(ErrorHandlerLineRanges()(0), ErrorHandlerLineRange)

                If splr.CanBeInlined Then
                    splr.WriteToTargetLines()
                Else
                    csLine = (CType(OnErrorGotoLabelLineTargets()(0), LabelLine)).GotoLineInCSharp()
                    AddToTargetLines(csLine, (OnErrorGotoLine).LabelLine)
                End If
            Else

                csLine = "switch(" & ErrorHandlerVariableName & ")"
                AddToTargetLines(csLine)
                AddToTargetLines("{")

                Dim ll As LabelLine

                ' There is one case per label target. Inlined handlers end with break, and the
                ' others jump to their label.
                For Each ll In OnErrorGotoLabelLineTargets()
                    csLine = "case " & ll.LabelAsStringLiteral & ":"
                    AddToTargetLines(csLine)
                    If ll.ErrorHandlerLineRange.CanBeInlined Then
                        ll.ErrorHandlerLineRange.WriteToTargetLines()
                        AddToTargetLines("break;")
                    Else
                        AddToTargetLines(ll.GotoLineInCSharp())
                    End If
                Next

                ' The default case rethrows, so an exception raised while the variable is null or
                ' names no listed label propagates unchanged.
                AddToTargetLines("default:")
                AddToTargetLines("throw;")

                AddToTargetLines("}")  '  closes switch
            End If

            AddToTargetLines("}", (OnErrorGotoLine).LabelLine)
            ' closes catch block
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

End Class
