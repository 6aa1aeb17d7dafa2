''' <summary>
''' Closes a RegionLine and writes "#endregion". Match needs at least two tokens, the first a
''' pound-End token and the second a Region token, as in "#End Region"; anything else is rejected.
''' </summary>
Public NotInheritable Class EndRegionLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(RegionLine)
		End Get
	End Property

	Public Overrides Function IsEndRegionLine() As Boolean
		Return True
	End Function

	Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 2 Then Return False
			If u.FirstLogicalToken().IsPoundEndToken AndAlso u.SecondLogicalToken().IsRegionToken Then
				Return True
			End If
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "#endregion"
	End Function


End Class
