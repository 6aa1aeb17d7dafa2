' Represents a VB GoTo line and writes it as a C# goto statement. Setting Label registers the name
' in each enclosing named aggregate line. ToTargetLanguage finds the target label line
' case-insensitively, adopts that line's casing, and converts labels that start with a digit.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class GotoLine
    Inherits NonAggregateLogicalLine


    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsValidCaseBlockTerminationLine() As Boolean
        Return True
    End Function

    Public Overrides Function IsGotoLine() As Boolean
        Return True
    End Function

    Private m_Label As LabelIdentifierToken
    Public Property Label() As LabelIdentifierToken
        Get
            Return m_Label
        End Get
        Set(ByVal value As LabelIdentifierToken)
            Dim l As LogicalLine

            m_Label = value

            'Insert the label into the labels hash table
            For Each l In ContainingLines()
                If l.IsNamedAggregateLogicalLine Then
                    Dim nal As NamedAggregrateLogicalLine = CType(l, NamedAggregrateLogicalLine)
                    If Not nal.Labels.ContainsKey(value.Value) Then
                        nal.Labels.Add(value.Value, value.Value)
                    End If
                End If
            Next
        End Set
    End Property

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)

    End Sub

    Protected Overrides Function Parse() As Boolean
        ' GoTo needs at least the keyword and a label, and the second token becomes the label.
        If LogicalTokenCount() < 2 Then
            Return False
        End If

        Label = New LabelIdentifierToken(SecondLogicalToken())

        Return True
    End Function

    Public LabelLine As LabelLine

    Function MatchingLabelLine() As LabelLine
        If ContainingRoutineLine() Is Nothing Then
            Return Nothing
        End If
        For Each candidateLine As LabelLine In ContainingRoutineLine().AllLabelLines().Contents
            ' Label line names include the trailing ":", so one is appended before the
            ' case-insensitive comparison. ShouldntGetHere runs when no line matches.
            If candidateLine.Name.ToTargetLanguage().ToUpper = Label.ToTargetLanguage().ToUpper & ":" Then
                Return candidateLine
            End If
        Next
        ShouldntGetHere()
        Return Nothing
    End Function

    Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim labelStr As String
        Dim matchingLine As LabelLine

        labelStr = Label.ToTargetLanguage()
        matchingLine = MatchingLabelLine()
        If Not matchingLine Is Nothing Then
            If Not matchingLine.Name Is Nothing Then
                Dim tempStr As String
                tempStr = Replace(matchingLine.Name.ToTargetLanguage(), ":", "")
                ' VB labels ignore case but C# labels do not, so a label differing only in case
                ' takes the label line's spelling. For example, GoTo done with a line named Done:
                ' gives "goto Done;".
                If tempStr.ToUpper() = labelStr.ToUpper() AndAlso
                        tempStr <> labelStr Then
                    labelStr = tempStr
                End If
            End If
        End If
        ' C# labels cannot start with a digit. The first named aggregate line from ContainingLines
        ' converts the name, which is passed with ":" and has its last character removed
        ' afterwards.
        If labelStr.Length > 0 AndAlso IsDigit(Left(labelStr, 1)) Then
            'Possibly, labelStr = number
            'Check if label is numbered, convert to numbered if necessary
            For Each l As LogicalLine In ContainingLines()
                If l.IsNamedAggregateLogicalLine() Then
                    labelStr = CType(l, NamedAggregrateLogicalLine).ConvertNumberedLabel(labelStr & ":")
                    labelStr = Left(labelStr, labelStr.Length - 1)
                    Exit For
                End If
            Next
        End If

        Return "goto " & labelStr & ";"
    End Function
End Class
