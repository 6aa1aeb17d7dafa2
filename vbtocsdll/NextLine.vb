''' <summary>
''' Closing line of a For loop. It finds the open For line it ends, marks that line closed and
''' records it as StartingLine.
''' </summary>
Public Class NextLine
	Inherits AggregateClosureLine

	Public Sub New()

	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub

	Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(ForLineAbstract)
		End Get
	End Property

	Default Protected Overrides ReadOnly Property DetermineParent(ul As UndefinedLine) As AggregateLogicalLine
		Get
			Dim p As AggregateLogicalLine = ul.Parent

			If IsNothing(p) Then Return Nothing

			' The walk climbs parents until it reaches a For-type line or an already closed line.
			' It takes at most one step per identifier after Next, so for Next j, i the limit is
			' two steps.
			Dim iNbrNextVariables As Integer = NbrNextVariables

			Dim i As Integer = 0
			While (Not p.GetType.IsSubclassOf(ClosesLine) AndAlso Not p.IsClosed) And i < iNbrNextVariables
				p = p.Parent
				If IsNothing(p) Then Return Nothing
				i += 1
			End While

			p.IsClosed = True
			StartingLine = p
			Return p.Parent

		End Get
	End Property

	''' <summary>
	''' Counts identifier tokens on the line, which are the loop variables listed after Next.
	''' </summary>
	ReadOnly Property NbrNextVariables() As Integer
		Get
			Dim i As Integer = 0
			For Each t As Token In Tokens.Contents
				If t.IsIdentifierToken Then i += 1
			Next
			Return i
		End Get
	End Property

End Class
