''' <summary>
''' Represents a Namespace statement as a type-declaring line. It plugs namespace-specific modifier
''' and name tokens into the TypeLine parsing, registers itself in the project's namespace table
''' under its full dotted name, and emits the C# namespace header. When the project version is
''' VS2003 and a dotted namespace is nested, the name is split into one namespace block per term.
''' That case depends on three conditions: the VS2003 version, a dotted name, and nesting inside
''' another namespace or a root namespace. ToTargetLanguage, ShouldHaveBraceAfterLine and
''' InsertVBCodeProblems all test these same conditions, so the header, the brace and the reported
''' problem agree.
''' </summary>
Public Class NamespaceLine
	Inherits TypeLine

	Public Sub New()

	End Sub

	Public Sub New(ul As UndefinedLine)
		MyBase.new(ul)
	End Sub

	Public Overrides Function IsNamespaceLine() As Boolean
		Return True
	End Function

	Protected Overrides ReadOnly Property IdentifyingTokenType As System.Type
		Get
			Return GetType(NamespaceToken)
		End Get
	End Property

	Protected Overrides Function CreateModifierCollection(tokens As TokenCollection, startIndex As Integer, endIndex As Integer) As ModifierTokenCollection
		Return New NamespaceModifierTokenCollection(tokens, startIndex, endIndex)
	End Function

	Protected Overrides Function CreateNameToken(t As Token) As AggregateNameToken
		Return New NamespaceNameToken(t)
	End Function

	''' <summary>
	''' Registration happens only after the base parse succeeds, under the enclosing namespace
	''' joined to this name, so Namespace B inside Namespace A is stored as "A.B".
	''' </summary>
	Protected Overrides Function Parse() As Boolean
		If Not MyBase.Parse Then Return False
		Dim s As String = CurrentNamespace()
		If s = "" Then
			Project.Namespaces.Add(Name.Value, Me)
		Else
			Project.Namespaces.Add(s & "." & Name.Value, Me)
		End If
		Return True
	End Function

	Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		If IsQualifiedNamespace() AndAlso IsNestedNamespace() AndAlso Project.VisualStudioVersion = VisualStudioVersionEnum.VS2003 Then
			Dim s As String = ""
			' Each term opens its own block with a brace; Namespace A.B yields "namespace A", "{",
			' "namespace B", "{", which is why ShouldHaveBraceAfterLine returns False in this
			' case.
			For i As Integer = 0 To Name.Terms.ContentsCount - 1
				s &= "namespace " & Name.Terms(i)(False) & vbCrLf & "{" & vbCrLf
			Next
			Return s
		End If
		Return "namespace " & Name.ToTargetLanguage("")
	End Function

	Public Function IsGlobalNamespace() As Boolean
		Return Name.Terms.IsGlobal
	End Function

	Public Function IsQualifiedNamespace() As Boolean
		If Name.Terms.ContentsCount > 1 Then Return True
		Return False
	End Function

	Public Function IsNestedNamespace() As Boolean
		' Nesting means the line sits inside another namespace or the project has a non-empty root
		' namespace; either way the name ends up inside an outer namespace.
		If ContainingNamespaces().Count > 0 OrElse Project.RootNamespace <> "" Then Return True
		Return False
	End Function

	Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
		Get
			If Project.VisualStudioVersion = VisualStudioVersionEnum.VS2003 AndAlso IsQualifiedNamespace() AndAlso IsNestedNamespace() Then
				Return False
			End If
			Return True
		End Get
	End Property

	Public Overrides Sub InsertVBCodeProblems()
		MyBase.InsertVBCodeProblems()
		If Project.VisualStudioVersion = VisualStudioVersionEnum.VS2003 AndAlso IsNestedNamespace() AndAlso IsQualifiedNamespace() Then
			InsertLineProblem(Me, ProblemTypes.Qualified_Nested_Namespace, "")
		End If
	End Sub

	Public Overrides ReadOnly Property ShouldConvertToTargetLanguage As Boolean
		Get
			Return True
		End Get
	End Property

End Class
