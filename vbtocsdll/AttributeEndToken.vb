''' <summary>
''' Closing marker of a VB attribute block, written as "]" in C#. Value always reads "&gt;" and
''' ignores assignments.
''' </summary>
Public NotInheritable Class AttributeEndToken
	Inherits SpecialCharacterToken

	Public Sub New()
	End Sub

	Public Overrides Function IsAttributeEndToken() As Boolean
		Return True
	End Function
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)

		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
	End Sub
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "> >"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "]"
	End Function

	Public Overrides Property Value As String
		Get
			Return ">"
		End Get
		Set(value As String)
		End Set
	End Property
End Class
