''' <summary>
''' Converts VB Enum blocks into C# enums. EnumLine recognizes the opening line, settles its
''' visibility from how its name is referenced, and writes modifiers, the enum keyword, the name and
''' a base type. Each EnumMemberLine parses "Name [= value]" and writes it with a trailing comma
''' unless End Enum follows. EnumMemberNameToken reports its type as the containing enum's name, and
''' EnumNameToken resolves member terms through its EnumLine's Identifiers. When the enum sits
''' inside an interface, both the opening line and the member lines set isDead.
''' </summary>
Public Class EnumLine
	Inherits NamedAggregrateLogicalLine

	Public Sub New()
	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Protected Overrides ReadOnly Property IdentifyingTokenType() As Type
		Get
			Return GetType(EnumToken)
		End Get
	End Property

	''' <summary>
	''' The base class gets enum-specific modifier and name token types through these two factories.
	''' </summary>
	Protected Overrides Function CreateModifierCollection(tokens As TokenCollection, startIndex As Integer, endIndex As Integer) As ModifierTokenCollection
		Return New EnumModifierTokenCollection(tokens, startIndex, endIndex)
	End Function

	Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
		Return New EnumNameToken(t)
	End Function

	Public Overrides Function IsEnumLine() As Boolean
		Return True
	End Function

	''' <summary>
	''' An Enum keyword anywhere in the line is enough, but any End token rejects it, so "End Enum"
	''' never matches here; a line with no logical tokens is rejected first.
	''' </summary>
	Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 1 Then Return False
			If u.Tokens.AnyTokenIs(GetType(EnumToken)) AndAlso Not u.Tokens.AnyTokenIs(GetType(EndToken)) Then
				Return True
			End If
			Return False
		End Get
	End Property

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim Result As String = ""
		' Visibility is defaulted before FixVisibilityIssues checks IsPublic, so the fix only sees
		' the modifiers as that default left them.
		Modifiers.ForcePublicIfNoVisibilitySpecified()
		FixVisibilityIssues()
		Dim mods As String = Modifiers.ToTargetLanguage
		If mods.Length > 0 Then
			Result = mods & " "
		End If
		Result += ModCSharp.TargetEnumKeyword & " " & Name.ToTargetLanguage
		' A base type is written only when the declared type does not convert to the object type,
		' giving "enum Name : T" with T the converted declared type.
		If Not ModMain.IsObjectType(Type.ToTargetLanguage) Then
			Result += " : " & Type.ToTargetLanguage
		End If
		' Inside an interface a note comment is appended and the line is marked dead.
		If ContainingInterfaceLine IsNot Nothing Then
			Result += " // LorneRex Note: This enum was moved above and outside the interface, since enums in interfaces aren't supported in C#."
			isDead = True
		End If
		Return Result
	End Function

	''' <summary>
	''' Raises a non-public enum to the widest visibility among its name's references. Public
	''' becomes public; protected becomes protected only when the significant parent is a class, and
	''' public otherwise. Any other result leaves the modifiers as they were, though an empty
	''' collection is created when there was none.
	''' </summary>
	Private Sub FixVisibilityIssues()
		If Modifiers Is Nothing OrElse Not Modifiers.IsPublic Then
			If Not Name Is Nothing AndAlso Not Name.References Is Nothing Then
				Dim highestVisibility As ModifierTokenCollection = Name.References.HighestVisibility
				If Modifiers Is Nothing Then
					Modifiers = New ModifierTokenCollection
				End If
				If Not highestVisibility Is Nothing Then
					If highestVisibility.IsPublic Then
						Modifiers.ForcePublic()
					ElseIf highestVisibility.IsProtected() Then
						Dim ParentLine As AggregateLogicalLine
						ParentLine = SignificantParent()
						If Not ParentLine Is Nothing AndAlso ParentLine.IsClassLine() Then
							Modifiers.ForceProtected()
						Else
							Modifiers.ForcePublic()
						End If
					End If
				End If
			End If
		End If
	End Sub

	Protected Overrides Function ReturnTypeRequired() As Boolean
		Return True
	End Function

End Class

Public NotInheritable Class EnumMemberLine
	Inherits NonAggregateLogicalLine
	Public Name As EnumMemberNameToken
	'not optimal, but just like arguments, there can be a const due to optional arguments
	Public Expression As ConstantExpressionTokenCollection
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub
	Public Overrides Function IsEnumMemberLine() As Boolean
		Return True
	End Function
	''' <summary>
	''' The first token is always the name. With more tokens the second must be "=" and the third
	''' through last form the value, so "Red = 1 + 2" gives name Red and value "1 + 2"; any other
	''' second token fails the parse. Both fields are cleared first so a reparse leaves nothing
	''' stale.
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		Name = Nothing
		Expression = Nothing
		Name = New EnumMemberNameToken(FirstLogicalToken)

		If LogicalTokenCount > 1 Then
			If Not SecondLogicalToken.IsEqualsToken Then
				Return False
			End If
			Dim LT As Token = LastLogicalToken()
			If IsNothing(LT) Then Return False
			Expression = New ConstantExpressionTokenCollection(Tokens, ThirdLogicalToken.LogicalLineIndex, LT.logicalLineIndex, Nothing)
		End If
		Return True
	End Function
	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Dim Result As String = ""
		Try

			Result = Name.ToTargetLanguage

			' Names that are C# reserved words, or written in VB brackets such as [Error], get an
			' "@" prefix.
			If IsTargetLanguageReserveWord(Result) OrElse Left(Name.Value, 1) = "[" Then
				Result = "@" & Result
			End If

			If Not Expression Is Nothing Then
				Dim target As String = Expression.ToTargetLanguage()
				Dim needsUnchecked As Boolean
				needsUnchecked = True

				' A ten-character literal whose first hex digit is 8 through F has the top bit set. For example,
				' 0x80000000 is 2147483648, above int's 2147483647, so it is wrapped in
				' unchecked((int) ...) unless the enum's type is System.UInt32.
				If target Like "0x[89A-Fa-f]*" AndAlso target.Length = 10 Then
					' The exemption needs the parent to be the EnumLine, with a declared type that
					' is a TypeNameToken defined as System.UInt32; any other or unresolved type
					' keeps the cast.
					If Not Parent Is Nothing AndAlso Parent.IsEnumLine Then
						Dim enumLine As EnumLine = CType(Parent, EnumLine)
						If Not enumLine.Type Is Nothing AndAlso enumLine.Type.IsTypeNameToken Then
							Dim tt As TypeNameToken = CType(enumLine.Type, TypeNameToken)
							If Not tt.Definition Is Nothing AndAlso tt.Definition.FullName = "System.UInt32" Then
								needsUnchecked = False
							End If
						End If
					End If
					If needsUnchecked Then
						target = "unchecked((int) " & target & ")"
					End If
				End If
				Result = Result & " = " & target
			End If
			' Every member gets a comma unless the next significant line is End Enum or there is
			' none, so the last member has no trailing comma.
			If Not NextSigificantLine Is Nothing AndAlso Not NextSigificantLine.IsEndEnumLine() Then
				Result += ","
			End If
			If ContainingInterfaceLine IsNot Nothing Then
				isDead = True
			End If
			Return Result
		Catch ex As Exception
			' On failure the text built so far is returned.
			ModMain.HandleException(ex)
			Return Result
		End Try
	End Function

End Class

Public NotInheritable Class EnumMemberNameToken
	Inherits DefiningIdentifierToken
	Public Sub New()
	End Sub
	Public Sub New(ByVal t As Token)
		MyBase.New(t)
	End Sub
	Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Int32, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub
	Public Overrides Function IsEnumMemberNameToken() As Boolean
		Return True
	End Function
	Public Overrides Function IsEnum() As Boolean
		Return True
	End Function
	''' <summary>
	''' The setter ignores its value. The type is the containing EnumLine's name, or Nothing when
	''' the token has no line or no enclosing enum.
	''' </summary>
	Public Overrides Property Type() As IIdentifierDefinition
		Set(value As IIdentifierDefinition)
		End Set
		Get
			If LogicalLine() Is Nothing Then
				Return Nothing
			End If
			Dim EL As EnumLine = LogicalLine.ContainingEnumLine
			If EL Is Nothing Then
				Return Nothing
			End If
			Return EL.Name
		End Get
	End Property
End Class

Public NotInheritable Class EnumModifierTokenCollection
	Inherits ModifierTokenCollection
	Public Sub New()
	End Sub
	Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub
End Class

Public NotInheritable Class EnumNameToken
	Inherits AggregateNameToken
	Public Sub New()
	End Sub
	Public Sub New(t As Token)
		MyBase.New(t)
	End Sub
	Public Overrides Function IsEnumNameToken() As Boolean
		Return True
	End Function
	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Int32, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub
	Public Overrides Function IsTypeDefinition() As Boolean
		Return True
	End Function
	Public Overrides Function IsShared() As Boolean
		Return True
	End Function
	''' <summary>
	''' Resolution is delegated to the EnumLine's Identifiers; if the token's line is not an
	''' EnumLine, the cast fails, the error is reported and False is returned.
	''' </summary>
	Default Public Overrides ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
		Get
			Try
				Return (CType(LogicalLine(), EnumLine)).Identifiers(term)
			Catch ex As Exception
				ModMain.HandleException(ex)
				Return False
			End Try

		End Get
	End Property
	Public Overrides Function IsEnum() As Boolean
		Return True
	End Function
End Class

''' <summary>
''' Keyword token for Enum, answering true to IsEnumToken.
''' </summary>
Public NotInheritable Class EnumToken
	Inherits KeywordToken
	Public Sub New()
	End Sub
	Public Overrides Function IsEnumToken() As Boolean
		Return True
	End Function
	Public Overrides ReadOnly Property Keyword() As String
		Get
			Return "Enum"
		End Get
	End Property
End Class
