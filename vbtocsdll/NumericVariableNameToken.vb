''' <summary>
''' Variable name token answering True to IsNumericVariableNameToken. It is built either from an
''' existing token or from a value at a position in a logical line's tokens.
''' </summary>
Public NotInheritable Class NumericVariableNameToken
	Inherits VariableNameToken

	Public Sub New()
	End Sub

	Public Sub New(t As Token)
		MyBase.new(t)
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, InAttribute As Boolean, pos As Integer)
		MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, InAttribute, pos)
	End Sub

	Public Overrides Function IsNumericVariableNameToken() As Boolean
		Return True
	End Function

End Class
