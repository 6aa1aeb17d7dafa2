''' <summary>
''' End Interface line that closes an InterfaceLine and appends stored text after its base output.
''' </summary>
Public NotInheritable Class EndInterfaceLine
	Inherits AggregateClosureLine

	''' <summary>
	''' Each string in this list is written on its own line after the closing text, in insertion
	''' order.
	''' </summary>
	Public DelegateLines As New System.Collections.ArrayList

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As System.Type
		Get
			Return GetType(InterfaceLine)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim s As String = MyBase.ToTargetLanguage(qualifier)

		For Each o As Object In DelegateLines
			Dim d As String = CType(o, String)
			s &= vbNewLine + d
		Next
		Return s

	End Function



End Class
