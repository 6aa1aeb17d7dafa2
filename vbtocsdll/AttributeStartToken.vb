''' <summary>
''' Stands for the opening bracket of an attribute within a logical line: it reports itself as an
''' attribute start, passes its line position and attribute flag to the base token, is written to
''' the target language as "[", and keeps Value fixed at "&lt;" because the setter discards whatever
''' is assigned.
''' </summary>
Public NotInheritable Class AttributeStartToken
	Inherits SpecialCharacterToken

	Public Sub New()
	End Sub

	Public Overrides Function IsAttributeStartToken() As Boolean
		Return True
	End Function
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)

		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
	End Sub
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "< <"
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "["
	End Function

	''' <summary>
	''' Value is always "&lt;" and ignores assignment, while output is "[".
	''' </summary>
	Public Overrides Property Value As String
		Get
			Return "<"
		End Get
		Set(value As String)
		End Set
	End Property
End Class
