''' <summary>
''' Holds the tokens that name an event in a reference. It converts them to C# without a trailing
''' empty argument list and resolves the definition through its last token.
''' </summary>
Public NotInheritable Class EventNameTokenCollection
	Inherits TokenCollection

	Public Sub New()
	End Sub

	Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim res As String = MyBase.ToTargetLanguage("")
		' A trailing "()" is cut off, so "obj.Changed()" becomes "obj.Changed".
		If res Like "*()" Then
			res = Left(res, res.Length - 2)
		End If
		If IsNothing(res) Then
			res = ""
		End If
		Return res
	End Function

	Public Function Definition() As IIdentifierDefinition
		' Only an identifier reference as the last token yields a definition.
		If IsNothing(LastLogicalToken) Then
			Return Nothing
		ElseIf LastLogicalToken.IsIdentifierReferenceToken Then
			Return CType(LastLogicalToken, IdentifierReferenceToken).Definition
		Else
			Return Nothing
		End If
	End Function
End Class
