''' <summary>
''' Abstract base for operator keyword tokens. Each one reports itself as an operator and allows an
''' implicit line continuation after it, so an expression can wrap after the operator.
''' </summary>
Public MustInherit Class OperatorToken
    Inherits KeywordToken


    Protected Sub New()
    End Sub

    Protected Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer,
                isInAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides Function IsOperatorToken() As Boolean
        Return True
    End Function

End Class
