''' <summary>
''' Splits a join's On condition at its equals operator and can reorder the sides so the joined
''' source sits on the right. The constructor cuts at the first LinqEqualsToken outside parentheses
''' and array brackets. If there is none, both sides stay Nothing.
''' </summary>
Public NotInheritable Class OnExpression
    Public RightSide As StatementTokenCollection
    Public LeftSide As StatementTokenCollection

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer)
        Dim parenCtr = 0
        Dim arrayCtr = 0

        For j = startPos To endPos
            Dim t = tc(j)
            If t.IsLeftParenToken Then
                parenCtr += 1
            ElseIf t.IsRightParenToken Then
                parenCtr -= 1
            ElseIf t.IsArrayStartToken Then
                arrayCtr += 1
            ElseIf t.IsArrayEndToken Then
                arrayCtr -= 1
            Else
                If t.GetType Is GetType(LinqEqualsToken) Then
                    If parenCtr = 0 AndAlso arrayCtr = 0 Then
                        LeftSide = New StatementTokenCollection(tc, startPos, j - 1)
                        RightSide = New StatementTokenCollection(tc, j + 1, endPos)
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares each token's target text, ignoring case, with the Join's source name. If the right
    ''' side already mentions that name nothing changes. Otherwise a mention on the left swaps the
    ''' sides.
    ''' </summary>
    Public Sub SwapSidesIfNecessary(onClause As OnClause)
        Dim fromName = onClause.JoinClause.FromSource.Name.ToTargetLanguage.ToUpper
        If RightSide IsNot Nothing Then
            For Each t In RightSide.Contents
                If t.ToTargetLanguage.ToUpper = fromName Then Exit Sub
            Next
        End If
        If LeftSide IsNot Nothing Then
            For Each t In LeftSide.Contents
                If t.ToTargetLanguage.ToUpper = fromName Then
                    Dim sst = RightSide
                    RightSide = LeftSide
                    LeftSide = sst
                    Exit Sub
                End If
            Next
        End If
    End Sub
End Class
