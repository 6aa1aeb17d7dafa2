''' <summary>
''' Type name token answering True to IsNumericTypeNameToken. It is built either from an existing
''' token or from a value at a position in a logical line's tokens.
''' </summary>
Public NotInheritable Class NumericTypeNameToken
	Inherits TypeNameToken

	Public Sub New()
	End Sub

	Public Sub New(t As Token)
		MyBase.new(t)
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Overrides Function IsNumericTypeNameToken() As Boolean
		Return True
	End Function

End Class
