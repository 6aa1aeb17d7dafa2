''' <summary>
''' Else branch of an If block, written as a bare C# "else".
''' </summary>
Public NotInheritable Class ElseLine
	Inherits ElseLineAbstract

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function SupportsNonIndentedBlocks() As Boolean
		Return True
	End Function

	Public Overrides Function IsElseLine() As Boolean
		Return True
	End Function

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Return "else"

	End Function

	''' <summary>
	''' Identifies the emitted line as the ELSE kind of target line.
	''' </summary>
	Public Overrides Function TargetLineType() As TargetLineType
		Return vbtocs.TargetLineType.[ELSE]
	End Function

End Class
