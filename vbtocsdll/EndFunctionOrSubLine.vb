''' <summary>
''' Common base for End Function and End Sub lines.
''' </summary>
Public MustInherit Class EndFunctionOrSubLine
	Inherits EndRoutineLine

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndFunctionOrSubLine() As Boolean
		Return True
	End Function

	Public Overrides Function IsEndRoutineLineAbstract() As Boolean
		Return True
	End Function

	''' <summary>
	''' The closing line is not converted when the routine it closes is external. With no starting
	''' line known, it is converted.
	''' </summary>
	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			If IsNothing(StartingLine) Then
				Return True
			End If
			Dim m As RoutineLineAbstract = CType(StartingLine,
				RoutineLineAbstract)
			If m.IsExternalRoutine Then
				Return False
			Else
				Return True
			End If

		End Get
	End Property

End Class
