''' <summary>
''' Pairs the sort-key tokens from startPos to endPos, wrapped in a StatementTokenCollection, with
''' the given direction.
''' </summary>
Public Class OrderExpression
    Public Expression As TokenCollection
    Public Direction As OrderByDirection

    Public Sub New(tc As TokenCollection, startPos As Integer, endPos As Integer, direction As OrderByDirection)
        Expression = New StatementTokenCollection(tc, startPos, endPos)
        Me.Direction = direction
    End Sub
End Class
