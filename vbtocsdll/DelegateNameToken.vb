''' <summary>
''' Defining identifier for the name in a Delegate declaration. It inherits reserved-word escaping
''' and symbol registration from its base.
''' </summary>
Public NotInheritable Class DelegateNameToken
	Inherits DefiningIdentifierToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub

	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Sub New(ByVal s As String)
		MyBase.New(s)
	End Sub

	Public Overrides Function IsDelegateNameToken() As Boolean
		Return True
	End Function

	''' <summary>
	''' A delegate name declares a type, so it is reported as a type definition.
	''' </summary>
	Public Overrides Function IsTypeDefinition() As Boolean
		Return True
	End Function

End Class
