''' <summary>
''' Closes a PropertySetLine, using the end-routine behaviour it inherits.
''' </summary>
Public NotInheritable Class EndSetLine
	Inherits EndRoutineLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(PropertySetLine)
		End Get
	End Property
End Class
