''' <summary>
''' Token for an empty slot in a logical line, built either bare or with its collection, index,
''' attribute flag and position like any other token.
''' </summary>
Public NotInheritable Class BlankToken
    Inherits Token
    Public Sub New()
        Call MyBase.New()
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        Call MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub
    Public Overrides Function IsBlankToken() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Value always reads as an empty string, and any assignment is discarded.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return ""
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class
