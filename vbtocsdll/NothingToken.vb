''' <summary>
''' Converts Nothing to either null or the default value of the type it is assigned to.
''' </summary>
Public NotInheritable Class NothingToken
	Inherits KeywordToken

	''' <summary>
	''' When this is non-empty, it is returned unchanged and all type inference is skipped.
	''' </summary>
	Public OverrideValue As String = ""

	Public Sub New()
	End Sub

	Public Overrides Function GotoConvertToken() As Boolean
		Return True
	End Function

	Public Overrides Function IsNothingToken() As Boolean
		Return True
	End Function

	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Nothing"
		End Get
	End Property

	Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean, pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
	End Sub

	Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

		If OverrideValue <> "" Then Return OverrideValue

		Dim g As Token = PrevLogicalToken()

		Dim s As String = ""

		' If this nothing is used in an assignment statement, or in a declaration with an initializer, the type could be determined.
		If Not g Is Nothing AndAlso g.IsEqualsToken AndAlso g.ToTargetLanguage("") = "=" Then
			If LogicalLine.IsAssignmentLine Then
				Dim a As AssignmentLine = LogicalLine
				' Array types are skipped, so an array assigned Nothing becomes null.
				If Not a.LeftSideTokens.Type Is Nothing AndAlso Not a.LeftSideTokens.Type.IsArray Then s = a.LeftSideTokens.TypeToTargetType
			ElseIf LogicalLine.IsVariableConstantDeclarationLine Then
				Dim v As VariableConstantDeclarationLine = LogicalLine
				If Not v.Definitions Is Nothing AndAlso v.Definitions.ContentsCount > 0 Then
					' Only the first definition on the declaration line gives the type.
					Dim d As VariableConstantDefinition = v.Definitions(0)
					If Not d.Type Is Nothing AndAlso Not d.Type.IsArray Then s = d.TypeToTargetLanguage()
				End If
			End If
			' If the nothing is in a return statement, the return type could be looked up.
		ElseIf Not g Is Nothing AndAlso g.IsReturnToken Then
			Dim r As ReturnLine = LogicalLine
			s = LogicalLine.ContainingRoutineLine.ReturnTypeString
		End If

		If s = "" Then Return "null"

		' if the type uses the shorthand notation for nullable [for example (Integer?)], convert it to use "null"
		If Right(s, 1) = "?" Then
			Return "null"
		End If

		Dim default_ As String = ModMain.DefaultValueForType(s, Nothing, Nothing)
		' A default(...) result becomes null unless the type is named exactly "T". That name keeps
		' the generic default.
		If default_ Like "default*" And s <> "T" Then Return "null"
		' Nothing for a String is a null reference, not an empty string.
		If default_ = """""" Then Return "null"
		Return default_

	End Function

End Class
