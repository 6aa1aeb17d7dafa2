''' <summary>
''' Right-hand side of an assignment. Its conversion is delegated to ConvertToType using the left
''' side's type, which the four-argument constructor used by AssignmentLine.Parse supplies.
''' </summary>
Public NotInheritable Class AssignmentRightSideTokenCollection
	Inherits StatementTokenCollection
	Dim _leftSide As AssignmentLeftSideTokenCollection

	Public Sub New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub
	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer, leftSide As AssignmentLeftSideTokenCollection)
		MyBase.New(tokenCollection, startIndex, endIndex)
		_leftSide = leftSide
	End Sub
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return ConvertToType(_leftSide.Type(False))
	End Function
End Class
