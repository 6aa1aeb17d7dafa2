''' <summary>
''' Abstract base for assignment operators. IsAssignmentToken is sealed to return True, so every
''' subclass is found by AssignmentLine's operator searches.
''' </summary>
Public MustInherit Class AssignmentToken
	Inherits OperatorToken
	Protected Sub New()
	End Sub

	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)

		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
	End Sub
	Public NotOverridable Overrides Function IsAssignmentToken() As Boolean
		Return True
	End Function
End Class
