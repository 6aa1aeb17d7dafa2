Public NotInheritable Class EndNamespaceLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(NamespaceLine)
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Try
			Dim CloseBrackets As Int32
			Dim NL As NamespaceLine
			NL = CType(StartingLine, NamespaceLine)
			' With no matched opening Namespace line, fall back to the base closing output.
			If IsNothing(NL) Then Return MyBase.ToTargetLanguage()
			' Only for VS2003 with a qualified, nested namespace is one brace written per name
			' term. For example, a name of three terms gives three lines of "}".
			If Project.VisualStudioVersion = VisualStudioVersionEnum.VS2003 AndAlso NL.IsQualifiedNamespace AndAlso NL.IsNestedNamespace() Then

				Dim Result As String = ""
				For CloseBrackets = 0 To NL.Name.Terms.ContentsCount - 1
					If CloseBrackets > 0 Then Result += vbCrLf
					Result += "}"
				Next
				Return Result
			Else
				Return MyBase.ToTargetLanguage
			End If
		Catch ex As Exception
			' Any failure falls back to the base output instead of stopping the conversion.
			ModMain.HandleException(ex)
			Return MyBase.ToTargetLanguage()
		End Try
	End Function

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage() As Boolean
		Get
			Return True
		End Get
	End Property
End Class
