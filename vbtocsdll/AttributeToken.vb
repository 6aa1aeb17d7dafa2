''' <summary>
''' Token flagged as part of an attribute. Its constructors pass through to ValueToken, including
''' one that builds from an existing token.
''' </summary>
Public NotInheritable Class AttributeToken
    Inherits ValueToken
    Public Sub New()
    End Sub

    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)

        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub
    Public Overrides Function IsAttributeToken() As Boolean
		Return True
	End Function


End Class
