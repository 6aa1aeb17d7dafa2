''' <summary>
''' A value token whose kind is not yet known. Its constructor passes everything to ValueToken, and
''' ClassifyToken calls TokenClassifier.Classify2 with Nothing to obtain the specific token type.
''' </summary>
Public NotInheritable Class UndefinedToken
    Inherits ValueToken

    Public Sub New()
    End Sub

    Public Overrides Function IsUndefinedToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub

    ' Return the specific type of token.
    Public Function ClassifyToken() As Token
        Return TokenClassifier.Classify2(Me, Nothing)
    End Function
End Class
