''' <summary>
''' Converts VB Exit statements to C#. Do, For, Select, While and Try exits become "break;", or a
''' goto to a generated label placed after the exited construct's closing line when break would not
''' reach that construct. Function, Property and Sub exits become return statements through
''' ExitRoutineLine. Both constructors add the line to ExitAndContinueLines, and
''' GenerateLabelIfNecessary must run before ToTargetLanguage so that GotoLabel is set.
''' </summary>
Public MustInherit Class ExitAggregrateLine
    Inherits LogicalLine

    ''' <summary>
    ''' An empty value means "break;". Otherwise it holds a label name without its trailing colon.
    ''' </summary>
    Public GotoLabel As String

    Protected Sub New()
        MyBase.New()
        ExitAndContinueLines.Add(Me)
    End Sub

    Protected Sub New(ul As UndefinedLine)
        MyBase.New(ul)
        ExitAndContinueLines.Add(Me)
    End Sub

    Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function
    Overrides Function IsExitAggregateLine() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Routine exits never need a label. Otherwise the first exitable container that
    ''' ContainingLines yields decides: a container that accepts this exit means a plain break
    ''' works, and any other container needs a goto. With no exitable container the result is True.
    ''' </summary>
    Public Overridable Function IsComplexExit() As Boolean
        If IsExitRoutineLine() Then
            Return False
        End If
        For Each ll In ContainingLines()
            Dim agg As AggregateLogicalLine = ll
            If agg.IsExitableLine Then
                If agg.CanBeExitedBy(Me) Then
                    Return False
                Else
                    Return True
                End If
            End If
        Next
        Return True
    End Function

    Public MustOverride Function GeneratedLabel() As String
    Public Sub GenerateLabelIfNecessary()
        ' A simple exit clears the label so that ToTargetLanguage emits break.
        If Not IsComplexExit() Then
            GotoLabel = ""
            Return
        End If
        Dim gllabel As String = GeneratedLabel()

        Dim hash As New Hashtable
        ' The labels of the first named container found are the ones generated names must avoid.
        ' Without such a container an empty table is used.
        For Each ll In ContainingLines()
            If ll.IsNamedAggregateLogicalLine() Then
                Dim nlal As NamedAggregrateLogicalLine = ll
                hash = nlal.Labels
                Exit For
            End If
        Next
        Dim u As Integer = 0
        Dim lbl As String = gllabel
        ' Numbers the name until it is free. If "endOfDoLoop:" is taken the next try is
        ' "endOfDoLoop1:", then "endOfDoLoop2:", because the base name is always the one stripped
        ' and extended.
        Do While hash.ContainsKey(lbl)
            u += 1
            lbl = Left(gllabel, gllabel.Length - 1) & u.ToString & ":"
        Loop


        'now set GotoLabel
        Dim nextLine As LogicalLine = NextLogicalLine
        Do While Not nextLine Is Nothing
            ' Looks ahead for the closing line of a construct that began before this exit and
            ' accepts it. That closing line ends the construct being exited, so the label goes
            ' after it.
            If nextLine.IsAggregateClosureLine AndAlso CType(nextLine, AggregateClosureLine).StartingLine.CanBeExitedBy(Me) AndAlso CType(nextLine, AggregateClosureLine).StartingLine.LineNumber < LineNumber Then
                If nextLine.NextSigificantLine.IsLabelLine Then
                    'if there is already a generated label then go ahead and use that
                    lbl = CType(nextLine.NextSigificantLine, LabelLine).Name.Value
                    Exit Do
                Else
                    'otherwise insert our label
                    nextLine.AddSubsequentLabelLine(lbl)
                    ' The new label is recorded so that later exits in the same container choose a
                    ' different number.
                    hash.Add(lbl, lbl)
                    Exit Do
                End If
            Else
                nextLine = nextLine.NextLogicalLine
                If nextLine Is Nothing Then
                    Exit Do
                ElseIf nextLine.IsEndRoutineLine Then
                    ' Reaching the end of the routine means the exited construct was never closed
                    ' before it.
                    Throw New Exception("Error - Couldn't find where to insert generated label for exit aggregate line")
                End If
            End If
        Loop
        ' Drops the last character, the colon, so "endOfDoLoop1:" becomes "endOfDoLoop1".
        GotoLabel = Left(lbl, lbl.Length - 1)

    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        If GotoLabel = "" Then
            Return "break;"
        Else
            Return "goto " & GotoLabel & ";"
        End If
    End Function
End Class

''' <summary>
''' Exit Do, whose generated label base is "endOfDoLoop:".
''' </summary>
Public NotInheritable Class ExitDoLine
    Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitDoLine() As Boolean
        Return True
    End Function

    Public Overrides Function GeneratedLabel() As String
        Return "endOfDoLoop:"
    End Function
End Class

''' <summary>
''' Exit For, whose generated label base is "endOfForLoop:".
''' </summary>
Public NotInheritable Class ExitForLine
    Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitForLine() As Boolean
        Return True
    End Function

    Public Overrides Function GeneratedLabel() As String
        Return "endOfForLoop:"
    End Function
End Class
Public NotInheritable Class ExitFunctionLine
    Inherits ExitRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitFunctionLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim valueAssignment As LogicalLine = PreviousSigificantLine
        ' When the previous significant line already converts to a return, this exit adds nothing.
        If valueAssignment IsNot Nothing AndAlso valueAssignment.IsAssignmentLine AndAlso CType(valueAssignment, AssignmentLine).ToTargetLanguage("") Like "return *" Then
            Return ""
        End If

        Dim rl As RoutineLineAbstract = ContainingRoutineLine()
        If rl.IsFunctionLine Then
            Dim fl As FunctionLine = rl
            ' A function with a generated return variable returns that variable. Otherwise it
            ' returns the default value of the function's converted return type.
            If fl.GenerateReturnVariable AndAlso fl.GenerationNecessary Then
                Return "return returnValue;"
            Else
                Dim defaultType As String = fl.ReturnTypeString
                Return "return " & DefaultValueForType(defaultType, Nothing, Nothing) & ";"
            End If
        Else
            Return "return;"
        End If
    End Function

    Public Overrides Function GeneratedLabel() As String
        ' IsComplexExit is False for routine exits, so GenerateLabelIfNecessary returns before it
        ' would call this method.
        ShouldntGetHere()
        Return "endOfFunction:"
    End Function
End Class

Public NotInheritable Class ExitPropertyLine
    Inherits ExitRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        ShouldntGetHere()
        Return "endOfProperty:"
    End Function
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim valueAssignment As LogicalLine = PreviousSigificantLine
        If valueAssignment IsNot Nothing AndAlso valueAssignment.IsAssignmentLine AndAlso CType(valueAssignment, AssignmentLine).ToTargetLanguage("") Like "return *" Then
            Return ""
        End If

        ' Only an exit inside a property Get returns a value. Other property exits emit "return;".
        Dim pgl As PropertyGetLine = ContainingPropertyGetLine()
        If pgl IsNot Nothing Then
            If pgl.GenerateReturnVariable AndAlso pgl.GenerationNecessary Then
                Return "return returnValue;"
            Else
                ' The default value is taken from the containing property's converted type.
                Dim defaultType As String = CType(pgl.ContainingPropertyLine.Type, IVBConverterObject).ToTargetLanguage("")
                Return "return " & DefaultValueForType(defaultType, Nothing, Nothing) & ";"
            End If
        Else
            Return "return;"
        End If
    End Function
End Class
Public MustInherit Class ExitRoutineLine
    Inherits ExitAggregrateLine

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Default used by Exit Sub, a plain return.
        Return "return;"
    End Function

    Public Overrides Function IsExitRoutineLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A routine exit is dropped when the previous line already exits or returns. It is also
    ''' dropped when the lines that follow are only inlinable error-handler ranges, chained by Exit
    ''' lines each followed by a label, with the last range followed by the end of the routine; a
    ''' Return, which carries the routine's value, is not. On any exception the exit is kept.
    ''' </summary>
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get
            Try
                Dim prevLine As LogicalLine = PreviousLogicalLine
                If prevLine Is Nothing Then
                    Return True
                ElseIf prevLine.IsExitRoutineLine OrElse prevLine.IsReturnLine Then
                    Return False
                Else
                    Dim nextLine As LogicalLine = NextSigificantLine
                    If nextLine IsNot Nothing AndAlso nextLine.IsLabelLine AndAlso Not IsReturnLine() Then
                        Dim labelLine As LabelLine = nextLine
                        ' For example "Exit Sub", "Handler1:", its range, "Exit Sub", "Handler2:",
                        ' its range, "End Sub": each inlinable range leads to the next Exit and
                        ' label, and reaching End Sub drops this exit.
                        Do While (Not labelLine.ErrorHandlerLineRange Is Nothing) AndAlso
                                labelLine.ErrorHandlerLineRange.CanBeInlined AndAlso
                                (Not labelLine.ErrorHandlerLineRange.EndingLine Is Nothing)
                            nextLine = labelLine.ErrorHandlerLineRange.EndingLine.NextSigificantLine
                            If nextLine Is Nothing Then
                                Exit Do
                            ElseIf nextLine.IsEndRoutineLine Then
                                Return False
                            ElseIf Not nextLine.IsExitRoutineLine Then
                                Exit Do
                            Else
                                nextLine = nextLine.NextSigificantLine
                                If Not nextLine.IsLabelLine Then
                                    Exit Do
                                Else
                                    labelLine = nextLine
                                End If
                            End If
                        Loop
                    End If
                    Return True
                End If
            Catch ex As Exception
                HandleException(ex)
                Return True
            End Try
        End Get
    End Property
End Class
Public NotInheritable Class ExitSelectLine
    Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitSelectLine() As Boolean
        Return True
    End Function
    Public Overrides Function GeneratedLabel() As String
        Return "endOfSelect:"
    End Function
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get
            ' When the Select is rewritten as if statements there is no switch to break out of, so
            ' the exit is not converted.
            If ContainingSelectLine() IsNot Nothing AndAlso ContainingSelectLine.ChangeToIfStatements Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

End Class

Public NotInheritable Class ExitSubLine
    Inherits ExitRoutineLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function GeneratedLabel() As String
        ' Not reached through GenerateLabelIfNecessary, because IsComplexExit is False for routine
        ' exits.
        ShouldntGetHere()
        Return "endOfSub:"
    End Function
End Class

Public NotInheritable Class ExitToken
    Inherits KeywordToken

    ''' <summary>
    ''' Keyword token for "Exit".
    ''' </summary>
    Public Overrides Function IsExitToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Exit"
        End Get
    End Property
End Class
Public NotInheritable Class ExitTryLine
    Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitTryLine() As Boolean
        Return True
    End Function

    Public Overrides Function GeneratedLabel() As String
        Return "endOfTry:"
    End Function

    ''' <summary>
    ''' In C#, break cannot leave a try block alone; it leaves the enclosing loop or switch. A label
    ''' is therefore always generated for Exit Try.
    ''' </summary>
    Public Overrides Function IsComplexExit() As Boolean
        Return True
    End Function
End Class
''' <summary>
''' Exit While, whose generated label base is "endOfWhileLoop:".
''' </summary>
Public NotInheritable Class ExitWhileLine
    Inherits ExitAggregrateLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsExitWhileLine() As Boolean
        Return True
    End Function

    Public Overrides Function GeneratedLabel() As String
        Return "endOfWhileLoop:"
    End Function
End Class
