''' <summary>
''' Closes a WithLine and reports that it should never be converted to the target language, whatever
''' its starting line.
''' </summary>
Public NotInheritable Class EndWithLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(WithLine)
		End Get
	End Property

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			Return False
		End Get
	End Property
End Class
