''' <summary>
''' Token range that renders a delegate expression, with an optional qualifier prefixed.
''' </summary>
Public NotInheritable Class DelegateTokenCollection
	Inherits TokenCollection

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim s As String = ""

		' For "AddressOf Handler", only the token after AddressOf is written, giving "Handler". A
		' lone AddressOf, or any other range, uses the base rendering. A non-empty qualifier q
		' yields "q.Handler".
		If FirstToken.IsAddressOfToken Then
			Dim t As Token = SecondToken
			If t Is Nothing Then
				s = MyBase.ToTargetLanguage
			Else
				s = t.ToTargetLanguage
			End If
		Else
			s = MyBase.ToTargetLanguage
		End If

		If (qualifier <> "") Then
			s = qualifier & "." & s
		End If

		Return s
	End Function


End Class
