''' <summary>
''' Closes a PropertyLine and answers true as both an end-property line and an abstract end-routine
''' line. It is converted only when its starting property is, or always when no starting line is
''' set.
''' </summary>
Public NotInheritable Class EndPropertyLine
	Inherits EndRoutineLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(PropertyLine)
		End Get
	End Property

	Public Overrides Function IsEndPropertyLine() As Boolean
		Return True
	End Function

	Public Overrides Function IsEndRoutineLineAbstract() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			If IsNothing(StartingLine) Then Return True
			Return CType(StartingLine, PropertyLine).ShouldConvertToTargetLanguage
		End Get
	End Property


End Class
