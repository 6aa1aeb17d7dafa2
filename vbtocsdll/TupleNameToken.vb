''' <summary>
''' Name token for tuple elements, created by TupleDefinition.CreateNameToken. Every constructor
''' forwards to the base name token, and IsTupleNameToken returns True so tuple names can be told
''' apart.
''' </summary>
Public Class TupleNameToken
    Inherits VariableConstantNameToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
    End Sub

    Public Sub New(s As String)
        MyBase.New(s)
    End Sub

    Public Overrides Function IsTupleNameToken() As Boolean
        Return True
    End Function

End Class
