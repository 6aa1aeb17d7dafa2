''' <summary>
''' Base for tokens that stand for a fixed keyword. ToString and Value both return the subclass's
''' Keyword, and assignments to Value are ignored. IsBitwiseOperator and IsLogicalOperator return
''' False unless a subclass overrides them. The public constructor passes the token's line position
''' through to Token.
''' </summary>
Public MustInherit Class KeywordToken
    Inherits Token

    Public Overrides Function IsKeywordToken() As Boolean
        Return True
    End Function

    Public MustOverride ReadOnly Property Keyword() As String

    Public Overridable Function IsBitwiseOperator() As Boolean

    End Function
    Public Overridable Function IsLogicalOperator() As Boolean

    End Function

    Protected Sub New()

    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    Public Overrides Function ToString() As String
        Return Keyword
    End Function
    Public Overrides Property Value() As String
        Get
            Return Keyword
        End Get
        Set(ByVal value As String)
            'not settable
        End Set
    End Property

End Class
