' Tracks one error handler's lines so they can be written out, possibly inlined. Construction
' links the range and its label line to each other, then gathers the OnError ranges of the lines
' in the label's OnErrorGotoLines, without duplicates. Setting CanBeInlined stamps every line in
' the range, and clearing it also clears enclosing handlers of the same routine.
' WriteToTargetLines writes each line's complete conversion and drops the label only when the
' handler is inlined and no GoTo targets it.
Option Strict On
Option Explicit On

''' <summary>
''' The lines of an error handler, starting at its label and ending at the first routine exit
''' other than a Return, which stays in the handler with its value.
''' </summary>
Public Class ErrorHandlerLineRange
	Inherits LineRange
	Public LabelLine As LabelLine
	Public Sub New(ByVal startLine As LabelLine)
		MyBase.New(startLine)

		startLine.ErrorHandlerLineRange = Me
		Me.LabelLine = startLine
		PopulateOnErrorLineRanges()
	End Sub

	Public Property CanBeInlined() As Boolean
		Get
			Return _CanBeInlined
		End Get
		Set(ByVal value As Boolean)
			_CanBeInlined = value
			For Each l As LogicalLine In AllLogicalLines.Contents
				l.IsInInlinedErrorHandler = value
			Next

			If Not value Then
				' Clearing spreads outward: a handler whose range holds this one's beginning line
				' is cleared too, and that in turn clears its own encloser.
				For Each eh As ErrorHandlerLineRange In ContainingRoutineLine.ErrorHandlerLineRanges
					If Not eh Is Me AndAlso eh.Contains(Me) Then
						eh.CanBeInlined = False
					End If
				Next
			End If
		End Set
	End Property
	Private _CanBeInlined As Boolean

	Private Function Contains(ByVal eh As ErrorHandlerLineRange) As Boolean
		If Me.IsInsideOfRange(eh.BeginningLine) Then
			Return True
		End If
		Return False
	End Function

	Private Sub PopulateOnErrorLineRanges()
		Try
			Me.OnErrorLineRanges = New ArrayList
			For Each o As OnErrorGotoLabelLine In Me.LabelLine.OnErrorGotoLines
				If Not OnErrorLineRanges.Contains(o.OnErrorLineRange) Then
					OnErrorLineRanges.Add(o.OnErrorLineRange)
				End If
			Next
		Catch ex As Exception
			ModMain.HandleException(ex)
		End Try
	End Sub

	Protected Overrides Function ShouldEndRange(ByVal l As LogicalLine) As Boolean
		If l.IsExitFromRoutine AndAlso Not l.IsReturnLine Then
			Return True
		End If
		Return False
	End Function

	Public Function OnErrorGotoLines() As ArrayList
		Return LabelLine.OnErrorGotoLines
	End Function

	Public Sub WriteToTargetLines()
		Try
			For Each l As LogicalLine In AllLogicalLines.Contents
				If l Is LabelLine AndAlso CanBeInlined AndAlso CType(LabelLine, LabelLine).GotoLines.Count = 0 Then
					'definitely don't want to write out the label
				Else
					AddToTargetLines(l.ToTargetLanguageComplete(), l)
				End If
			Next
		Catch ex As Exception
			ModMain.HandleException(ex)
		End Try
	End Sub
	Public OnErrorLineRanges As ArrayList
End Class
