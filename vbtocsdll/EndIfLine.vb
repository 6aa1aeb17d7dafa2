Public NotInheritable Class EndIfLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsEndIfLine() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(IfThenLine)
		End Get
	End Property

	''' <summary>
	''' Emits one extra "}" per ElseIf of this If that has temp variable lines, before the base
	''' text. Two such ElseIfs give "}\r\n}\r\n" plus the base text.
	''' </summary>
	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim al As System.Collections.ArrayList = ElseIfLines()
		Dim s As String = ""
		For Each e As ElseIfLine In al
			If e.TempVariableLines.Count > 0 Then
				s &= "}" & vbNewLine
			End If
		Next


		s &= MyBase.ToTargetLanguage(qualifier)

		Return s

	End Function

	''' <summary>
	''' Walks backward, counting each End If up and each If down. It stops at this line's own If
	''' (level below 0), and only ElseIfs at level 0 belong to it.
	''' </summary>
	Private Function ElseIfLines() As System.Collections.ArrayList
		'this will return an array list of the else if lines
		Dim l As LogicalLine = PreviousLogicalLine
		Dim nestLevel As Integer = 0
		Dim items As New System.Collections.ArrayList

		Do Until l Is Nothing
			If l.IsEndIfLine Then
				nestLevel = nestLevel + 1

			ElseIf l.IsIfThenLine Then
				nestLevel = nestLevel - 1
				If nestLevel < 0 Then
					Exit Do
				End If
			ElseIf l.IsElseIfLine AndAlso nestLevel = 0 Then
				items.Add(l)

			ElseIf l.IsAggregateClosureLine AndAlso
						  l.PreviousLogicalLine Is Nothing Then
				' A closure with no previous line jumps to its starting line, skipping the block.
				l = CType(l, AggregateClosureLine).StartingLine
				Continue Do

			ElseIf l.PreviousLogicalLine Is Nothing AndAlso
					 l.Parent IsNot Nothing AndAlso
					 l.Parent.IsSelectLine Then
				'previous line may call this function on
				'the case line of select line, in which case
				'we need to find the previous line before
				'the select line.
				l = l.Parent

			End If
			' A first line inside a Select continues from the Select line.
			l = l.PreviousLogicalLine
		Loop

		Return items

	End Function

End Class
