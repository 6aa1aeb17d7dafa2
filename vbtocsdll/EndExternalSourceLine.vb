Public NotInheritable Class EndExternalSourceLine
	Inherits AggregateClosureLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(ExternalSourceLine)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		'We have to finalize it in case there are multiple files
		'in this assembly.

		Dim s As String = "#line hidden"
		' Restores normal line numbering, then hides the lines that follow from the debugger.
		Return "#line default" & vbNewLine & s

	End Function

End Class
