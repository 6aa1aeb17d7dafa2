''' <summary>
''' Defining identifier for the name in a #Const line; ConditionalConstantLine builds it from the
''' line's second token through the copying constructor.
''' </summary>
Public NotInheritable Class ConditionalConstantNameToken
    Inherits DefiningIdentifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection,
                   logicalLineIndex As Integer,
                   value As String,
                   inAttribute As Boolean,
                   pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    ''' <summary>
    ''' Reports itself as a constant name, the same way ordinary Const names do.
    ''' </summary>
    Public Overrides Function IsConstantNameToken() As Boolean
        Return True
    End Function
End Class
