''' <summary>
''' Converts a VB attribute line to C# attributes. Match accepts lines that start with an attribute
''' start token and end with an attribute end token, allowing a trailing comment. ToTargetLanguage
''' writes tokens one by one, splitting assembly attributes into separate brackets and commenting
''' out AssemblyKeyFile, and uses an AttributeTokenCollection when the line is not stand-alone.
''' </summary>
Public NotInheritable Class AttributeLine
	Inherits NonAggregateLogicalLine
	Public SetClsCompliantFalse As Boolean

	Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
		' Tokens on an attribute line are taken out of the identifier reference tokens when the
		' line is built.
		RemoveFromIdentifierReferenceTokens()
	End Sub

	Public Overrides Function IsAttributeLine() As Boolean
		Return True
	End Function

	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.TokenCount < 2 Then Return False

			If u.FirstToken.IsAttributeStartToken Then
				If u.LastToken.IsAttributeEndToken Then Return True
				If u.LastToken.IsCommentToken AndAlso u.Tokens.Contents(u.LastToken.LogicalLineIndex - 1).IsAttributeEndToken Then Return True
			End If
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim acb As String = ""
		If SetClsCompliantFalse Then
			acb = "[assembly:CLSCompliant(false)]"
			Return acb
		End If
		For Each t As Token In Tokens.Contents
			' When "Assembly:" follows text ending in a comma, the comma becomes "]" plus a new
			' "[", so each assembly attribute gets its own bracket.
			If t.Value = "Assembly:" AndAlso acb.Trim Like "*," Then
				acb = Left(acb, acb.Length - 1)
				acb = acb & "]" & vbCrLf & "["
			End If
			acb = acb & t.ToTargetLanguage.Trim
		Next

		If Project IsNot Nothing AndAlso acb.ToString Like "[[]assembly:AssemblyKeyFile(*" Then
			Project.AssemblyKeyFileLine = Me
			acb = "//***" & acb
			Return acb
		End If

		If Not IsStandAloneAttributeLine() Then acb = New AttributeTokenCollection(Me.Tokens, 0, TokenCount - 1).ToTargetLanguage 'Handle multiple attributes as a single AttributeCollection
		Return acb
	End Function

	Public Overrides ReadOnly Property IsSignificant As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function IsStandAloneAttributeLine() As Boolean
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2010OrGreater() Then
			If SecondToken IsNot Nothing AndAlso (SecondToken.ToTargetLanguage = "assembly:" OrElse SecondToken.ToTargetLanguage = "Module:") Then Return True
			Dim nll As LogicalLine = NextLogicalLine
			While nll IsNot Nothing AndAlso nll.IsAttributeLine
				nll = nll.NextLogicalLine
			End While
			If nll IsNot Nothing AndAlso nll.IsNamedAggregateLogicalLine Then Return False 'This would be an attribute for a procedure or class
			Return True 'This would be a mid-routine MsgBox attribute warning
		Else
			Return True
		End If
	End Function
End Class
