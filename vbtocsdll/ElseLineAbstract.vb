Public MustInherit Class ElseLineAbstract
	Inherits AggregateLogicalLine

	Public IfThenLine As IfThenLine

	Protected Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' The Else sits at the same level as its If, so it takes the If's parent. IfThenLine is set
	''' only when the parent really is an If line.
	''' </summary>
	Protected Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)

		Dim p As AggregateLogicalLine = ul.Parent

		If Not p Is Nothing Then
			If p.IsIfThenLine Then
				Me.IfThenLine = CType(p, IfThenLine)
			End If

			'The parent of the else line is the
			'same as the parent of the if then
			'line.
			Parent = p.Parent
		End If
	End Sub

	Public Overrides Function IsElseLineAbstract() As Boolean
		Return True
	End Function

	''' <summary>
	''' The brace before closes the previous branch and the brace after opens this one.
	''' </summary>
	Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
		Get
			Return True
		End Get
	End Property

End Class
