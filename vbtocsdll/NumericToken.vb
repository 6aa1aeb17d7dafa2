''' <summary>
''' Abstract base for numeric literal tokens, passing construction through to LiteralToken and
''' answering True to IsNumericToken so callers can test the token's kind.
''' </summary>
Public MustInherit Class NumericToken
	Inherits LiteralToken

	Protected Sub New()
	End Sub

	Protected Sub New(t As Token)
		MyBase.new(t)
	End Sub

	Protected Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Overrides Function IsNumericToken() As Boolean
		Return True
	End Function

End Class
