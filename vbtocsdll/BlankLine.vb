Public NotInheritable Class BlankLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        Call MyBase.New()
    End Sub
    Public Sub New(ul As UndefinedLine)
        Call MyBase.New(ul)
    End Sub
    Public Overrides Function IsBlankLine() As Boolean
        Return True
    End Function
    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            ' A line is blank when it has only whitespace, or when it has text but no logical
            ' token.
            Return (StripWhitespace(u.Text).Length = 0) OrElse (u.FirstLogicalToken() Is Nothing)
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
        Get
            ' Do not output blank lines if generating for VS2005 or greater and this is the blank line following an end raise event line.
            ' Or the blank line before a custom raise event line.
            If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
                ' On VS2005 or later, the blank line just after an end raise event line and the
                ' one just before a custom raise event line are not output.
                If PreviousLogicalLine IsNot Nothing AndAlso PreviousLogicalLine.IsEndRaiseEventLine Then
                    Return False
                End If
                If NextLogicalLine IsNot Nothing AndAlso NextLogicalLine.IsCustomRaiseEventLine Then
                    Return False
                End If
            End If

            Dim rl As RoutineLineAbstract = ContainingRoutineLine()
            ' Outside a routine there is no On Error range to look at, so the base rule decides.
            If rl Is Nothing Then Return MyBase.ShouldConvertToTargetLanguage

            ' A blank line just before or just after an On Error Resume Next statement should not be converted to the target lanaguage.
            ' A blank line just before or just after an On Error Go To Label statement should not be converted to the target lanaguage.
            Dim oerl As OnErrorLineRange = rl.ContainingOnErrorLineRange(Me)
            If oerl Is Nothing Then
                Return MyBase.ShouldConvertToTargetLanguage
            Else
                ' The blank line is dropped when it opens or closes the On Error range, or when
                ' the range begins at the On Error GoTo line and this line comes right after it.
                If oerl.BeginningLine Is Me OrElse
                    (oerl.BeginningLine Is oerl.OnErrorGotoLine AndAlso oerl.OnErrorGotoLine.NextLogicalLine Is Me) OrElse
                    oerl.EndingLine Is Me Then
                    Return False
                End If
            End If

            Return MyBase.ShouldConvertToTargetLanguage
        End Get
    End Property

    Public Overrides ReadOnly Property IsSignificant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function TargetLineType() As TargetLineType
        Return TargetLineType.BLANK
    End Function
End Class
