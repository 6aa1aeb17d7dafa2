''' <summary>
''' Identifier token that names an exception type. It adds only its own type test to TypeToken.
''' </summary>
Public NotInheritable Class ExceptionNameToken
	Inherits TypeToken

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(t As Token)
		MyBase.New(t)
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Overrides Function IsExceptionNameToken() As Boolean
		Return True
	End Function
End Class
