''' <summary>
''' Shared base for lines that end a routine, with helpers for the routine's closing text.
''' ReturnNeeded is true only when the nearest earlier significant line that is not conditional is
''' the routine's own start, so a body made only of conditional lines still needs a return.
''' DefaultReturnLine builds "return &lt;default&gt;;" from the routine's return type.
''' </summary>
Public MustInherit Class EndRoutineLine
	Inherits AggregateClosureLine
	'We have a lot in common with EndSubLine, so we refactored and moved that code here
	Protected Sub New()
	End Sub
	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	Public Overrides Function IsEndRoutineLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' Walks back over lines for which IsConditionalLine holds; any failure is reported and counts
	''' as no return needed.
	''' </summary>
	Protected Function ReturnNeeded() As Boolean
		Try
			Dim StartingObj As AggregateLogicalLine = StartingLine
			Dim PreviousNonConditionalLine As LogicalLine = PreviousSigificantLine
			While Not IsNothing(PreviousNonConditionalLine) AndAlso PreviousNonConditionalLine.IsConditionalLine()
				PreviousNonConditionalLine = PreviousNonConditionalLine.PreviousSigificantLine
			End While
			If StartingObj Is PreviousNonConditionalLine Then
				Return True
			End If
			Return False
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try
	End Function

	Protected Function DefaultReturnLine() As String

		Dim Routine As AggregateLogicalLine
		Routine = StartingLine
		'Routine could be the function itself, or a PropertyGetLine
		If Routine.IsPropertyGetLine Then Routine = Routine.Parent
		If Routine.IsRoutineLineAbstract() Then
			Dim ret As String = ModMain.DefaultValueForType(CType(Routine, RoutineLineAbstract).ReturnTypeString, Nothing, Nothing)
			Return "return " & ret & ";"
		Else
			ModMain.ShouldntGetHere()
			Return ""
		End If
	End Function

End Class
