''' <summary>
''' Routine name token: all three constructors forward to the aggregate name token, and it differs
''' only by answering True to the method-name and routine-name checks that other code uses to
''' classify tokens.
''' </summary>
Public Class RoutineNameToken
    Inherits AggregateNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute, pos)
    End Sub

    Public Overrides Function IsMethodNameToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsRoutineNameToken() As Boolean
        Return True
    End Function
End Class
