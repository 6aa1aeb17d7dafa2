''' <summary>
''' Represents Resume, Resume Next and Resume with a label. Parse sets either Label or IsResumeNext.
''' Only the labelled form gets C# code, a goto. The other two forms become warning comments and are
''' also recorded as code problems by InsertVBCodeProblems.
''' </summary>
Public NotInheritable Class ResumeLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

#End Region

#Region "Methods"
    Protected Overrides Function Parse() As Boolean
        ' Both fields are reset so that parsing again leaves no stale state.
        Label = Nothing
        IsResumeNext = False
        ' A bare Resume has neither a label nor Next.
        If Me.LogicalTokenCount < 2 Then Return True
        If Me.SecondLogicalToken.IsNextToken Then
            IsResumeNext = True
            Return True
        End If

        ' Any second token other than Next is taken as the label name.
        Label = New LabelIdentifierToken(Me.SecondLogicalToken)
        Return True
    End Function

    Public Overrides Function IsResumeLine() As Boolean
        Return True
    End Function

    Public Function MatchingLabelLine() As LabelLine
        If Me.ContainingRoutineLine Is Nothing Then Return Nothing
        If Label Is Nothing Then Return Nothing

        ' Label line names carry their colon, so the comparison appends ":" and ignores case.
        ' "Resume errHandler" therefore finds "ErrHandler:".
        Dim labels As List(Of LineAbstract) = Me.ContainingRoutineLine.AllLabelLines.Contents
        Dim ll As LabelLine
        For Each ll In labels
            If ll.Name.Value.ToUpper = (Label.Value.ToUpper() & ":") Then
                Return ll
            End If
        Next
        ' Reaching here means the routine has no label line with that name.
        ShouldntGetHere()
        Return Nothing
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.Label IsNot Nothing Then
            Return "goto " & Label.ToTargetLanguage() & ";"
        Else
            If IsResumeNext Then
                Return "// Resume Next" & " LorneRex Warning: Resume Next not supported in " & TargetLanguageName
            Else
                Return "// Resume" & " LorneRex Warning: Resume statement not supported in " & TargetLanguageName
            End If
        End If
    End Function

    Public Overrides Sub InsertVBCodeProblems()
        MyBase.InsertVBCodeProblems()

        ' resume label does not need to be handled
        If Me.Label IsNot Nothing Then Return

        ' Resume Next and bare Resume are each recorded under their own problem type.
        If IsResumeNext Then
            InsertLineProblem(Me, ProblemTypes.Resume_Next, "")
        Else
            InsertLineProblem(Me, ProblemTypes.[Resume], "")
        End If
    End Sub
#End Region

#Region "Properties"
    Public Label As LabelIdentifierToken
    Private IsResumeNext As Boolean
    Public LabelLine As LabelLine
#End Region
End Class
