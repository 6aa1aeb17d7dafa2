''' <summary>
''' Sub line for a Finalize override, written as a C# destructor header: the routine's static
''' variables, then "~ClassName(args)" and an opening brace.
''' </summary>
Public NotInheritable Class DestructorLine
	Inherits SubLine

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides Function IsDestructorLine() As Boolean
		Return True
	End Function

	Public Shared Shadows ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
		Get
			' Requires a sub line whose name token after Sub is Finalize, in any letter case, with
			' Protected and Overrides somewhere on the line.
			If SubLine.Match(u) AndAlso
				u.Tokens.Token(u.IndexOfFirstTokenType(GetType(SubToken)) + 1).Value.ToUpper = "FINALIZE" AndAlso
				u.Tokens.AnyTokenIs(GetType(ProtectedToken)) AndAlso
				u.Tokens.AnyTokenIs(GetType(OverridesToken)) Then
				Return True
			Else
				Return False
			End If
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim sb As New System.Text.StringBuilder

		sb.Append(StaticVariablesToTargetLanguage())

		Dim argQualifier As String = ""
		If Not IsNothing(Arguments) Then
			argQualifier = Arguments.ToTargetLanguage("")
		End If

		Dim containingClass As ClassLine = ContainingClassLine(Nothing)
		' Outside a class nothing at all is written, static variables included.
		If Not IsNothing(containingClass) Then
			sb.Append("~" & containingClass.Name.ToTargetLanguage("") & "(" & argQualifier & ")" & vbNewLine & "{")
			Return sb.ToString
		Else
			Return ""
		End If
	End Function

End Class
