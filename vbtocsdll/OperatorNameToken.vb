''' <summary>
''' Name token for an operator routine, created by OperatorLine.CreateNameToken from the declared
''' name token; it behaves as a routine name and identifies itself through IsOperatorNameToken.
''' </summary>
Public NotInheritable Class OperatorNameToken
    Inherits RoutineNameToken

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Overrides Function IsOperatorNameToken() As Boolean
        Return True
    End Function

End Class
