''' <summary>
''' Closes a SubLine. It is not converted when the starting Sub is Partial, is converted when there
''' is no starting line, and otherwise defers to the base class.
''' </summary>
Public NotInheritable Class EndSubLine
	Inherits EndFunctionOrSubLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(SubLine)
		End Get
	End Property

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			If Me.StartingLine Is Nothing Then
				Return True
			End If
			If CType(Me.StartingLine, SubLine).Modifiers.IsPartial Then
				Return False
			End If
			Return MyBase.ShouldConvertToTargetLanguage
		End Get
	End Property

End Class
