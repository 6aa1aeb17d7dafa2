''' <summary>
''' Splits the tokens of a ReDim statement into ReDimVariable items. Each item pairs a target with
''' its last parenthesised group as the new bounds. For example, "a(5), b(2, 3)" yields targets a
''' and b with bounds "(5)" and "(2, 3)". A target that is itself parenthesised is skipped over so
''' that its inner parentheses are not taken as bounds.
''' </summary>
Public NotInheritable Class ReDimVariableCollection
    Inherits VBConverterObjectCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(line As LogicalLine, startIndex As Integer, endIndex As Integer)
        ' Any error while scanning goes to HandleException, and the collection keeps the variables
        ' added before the error.
        Try
            Dim currentStart As Integer = startIndex
            Dim nextStart As Integer = currentStart + 1
            While currentStart < endIndex
                Dim currentEnd As Integer = 0
                ' Skip ahead to the first left parenthesis after the target's start.
                While nextStart < endIndex AndAlso Not line.Token(nextStart).IsLeftParenToken
                    nextStart = nextStart + 1
                End While
ResetWhile:
                ' Chained groups are followed so that currentEnd ends at the last group's right
                ' parenthesis. For "a(1)(2)" the target is "a(1)" and the bounds are "(2)".
                While nextStart < endIndex AndAlso line.Token(nextStart).IsLeftParenToken
                    currentEnd = CType(line.Token(nextStart), LeftParenToken).MatchingRightParenToken.LogicalLineIndex

                    If currentEnd + 2 < endIndex AndAlso Not line.Tokens.Item(currentEnd + 1).IsCommaToken AndAlso Not line.Tokens.Item(currentEnd + 1).IsLeftParenToken Then
                        ' there is a inconsistent ReDim, where they are redimming something that is already a variable instantiation:
                        ' ReDim (x(5))(5),(y(5))(5)
                        Dim t As Integer = currentEnd + 2
                        While t < endIndex AndAlso Not line.Tokens.Item(t).IsLeftParenToken
                            t = t + 1
                        End While

                        If t < endIndex AndAlso line.Tokens.Item(t).IsLeftParenToken Then
                            nextStart = t
                            GoTo ResetWhile
                        End If
                    End If

                    nextStart = currentEnd + 1
                End While

                ' Step back from the last right parenthesis to its left parenthesis. The bounds
                ' start there, and the target ends just before it.
                nextStart = CType(line.Token(currentEnd), RightParenToken).MatchingLeftParenToken.LogicalLineIndex
                Dim x As TokenCollection = New TokenCollection(line.Tokens, currentStart, nextStart - 1)
                Dim y As ArrayDefinitionTokenCollection = New ArrayDefinitionTokenCollection(line.Tokens, nextStart, currentEnd)
                Me.Add(New ReDimVariable(x, y))

                ' Token currentEnd + 1 is the separating comma, + 2 is the next target's first
                ' token, and + 3 is the earliest place its left parenthesis can be.
                currentStart = currentEnd + 2

                nextStart = currentEnd + 3
            End While
        Catch ex As Exception
            HandleException(ex)
        End Try
    End Sub
#End Region
End Class
