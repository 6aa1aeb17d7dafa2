''' <summary>
''' Handles On Error GoTo 0. Its output depends on ConversionState, which starts as Undetermined
''' and, like OnErrorLineRange, must be set before conversion.
''' </summary>
Public NotInheritable Class OnErrorGotoZeroLine
	Inherits OnErrorGotoLine

	Public ConversionState As OnErrorGotoZeroConversionStateEnum = OnErrorGotoZeroConversionStateEnum.Undetermined
	Public OnErrorLineRange As OnErrorLineRange

	Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsOnErrorGotoZeroLine() As Boolean
		Return True
	End Function

	Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Requires exactly four tokens ending in the literal 0.
			If u.LogicalTokenCount <> 4 Then Return False
			If u.FirstLogicalToken().IsOnToken AndAlso u.SecondLogicalToken().IsErrorToken AndAlso u.ThirdLogicalToken().IsGotoToken AndAlso u.FourthLogicalToken.Value = "0" Then Return True
			Return False
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		' Complex resets the range's handler variable to null, and NoEffect keeps the statement as
		' a comment with a note. Undetermined, or Complex without a range, reports an unexpected
		' state and falls through to a commented copy of the original text.
		Select Case ConversionState
			Case OnErrorGotoZeroConversionStateEnum.Complex
				If OnErrorLineRange Is Nothing Then
					ShouldntGetHere()
				Else
					Return OnErrorLineRange.ErrorHandlerVariableName & " = null;"
				End If
			Case OnErrorGotoZeroConversionStateEnum.NoEffect
				Return "// " & Text.Trim & " LorneRex Note: Statement had no effect."
			Case OnErrorGotoZeroConversionStateEnum.Undetermined
				ShouldntGetHere()
		End Select
		Return "//" & Text
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
		Get
			' With the TerminateOnErrorGotoLabel state, the statement produces no output at all.
			If ConversionState = OnErrorGotoZeroConversionStateEnum.TerminateOnErrorGotoLabel Then Return False
			Return True
		End Get
	End Property

End Class
