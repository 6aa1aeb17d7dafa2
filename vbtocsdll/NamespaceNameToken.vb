''' <summary>
''' Name token of a Namespace statement, treated as a type definition. It resolves a term by first
''' trying the base lookup, then searching the other lines that declare the same full namespace, and
''' then the modules registered for it. Its C# form drops a leading global:: prefix.
''' </summary>
Public NotInheritable Class NamespaceNameToken
	Inherits TypeToken

	Public Sub New()
	End Sub

	Public Sub New(t As Token)
		MyBase.new(t)
	End Sub

	Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, inAttribute As Boolean, pos As Integer)
		MyBase.new(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)
	End Sub

	Public Overrides Function IsNamespaceNameToken() As Boolean
		Return True
	End Function

	Public Overrides Function IsTypeDefinition() As Boolean
		Return True
	End Function

	Default Public Overrides ReadOnly Property ResolveTerm(term As Term, Optional identifier As String = "", Optional includeProtected As Boolean = False) As Boolean
		Get
			Try

				If MyBase.ResolveTerm(term, identifier, includeProtected) Then Return True

				' Looks up the collection by the full dotted name NamespaceLine registered, so "B"
				' declared inside "A" is found as "A.B". An unknown name resolves nothing.
				Dim s As String = LogicalLine.CurrentNamespace()
				Dim n As NamespaceLineCollection = Project.Namespaces.Item(If(s = "", Value, s & "." & Value))
				If n Is Nothing Then Return False

				For Each nl As NamespaceLine In n.Contents
					' Skips this token's own line, so only other blocks declaring the same
					' namespace are searched; their identifiers are checked with an empty
					' identifier filter.
					If Not (nl Is LogicalLine) Then
						If nl.Identifiers.ResolveTerm(term, "") Then
							Return True
						End If
					End If
				Next

				For Each ml As ModuleLine In n.Modules.Contents
					If ml.ResolveTerm(term, identifier, includeProtected) Then
						Return True
					End If
				Next

				Return False
			Catch ex As Exception
				HandleException(ex)
				Return False
			End Try
		End Get
	End Property

	Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
		Dim s As String = MyBase.ToTargetLanguage(qualifier)
		' Mid from position 9 starts right after the eight characters of "global::", so
		' "global::A.B" becomes "A.B".
		If s Like "global::*" Then s = Mid(s, 9)
		Return s
	End Function

End Class
