''' <summary>
''' Base for identifier tokens that introduce a name. The constructor that takes a token escapes a
''' name that is a C# reserved word and then registers the token; the positional constructor
''' registers without escaping; the parameterless and string constructors do neither. Registration
''' puts the token in one owning list (an aggregate line, an ancestor aggregate or the file), then
''' in the current project's AllIdentifiers.
''' </summary>
Public MustInherit Class DefiningIdentifierToken
	Inherits IdentifierToken

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(ByVal t As Token)
		MyBase.New(t)

		' Escaping happens before registration, so the symbol lists hold the name as it will be
		' written.
		RenameIfTargetReservedWord()

		PopulateSymbolDictionaries()
	End Sub

	Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal inAttribute As Boolean, ByVal pos As Integer)
		MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, inAttribute, pos)

		PopulateSymbolDictionaries()
	End Sub

	Protected Sub New(ByVal s As String)
		MyBase.New(s)
	End Sub

	Public Overrides Function IsDefiningIdentifierToken() As Boolean
		Return True
	End Function

	Protected Overridable Sub RenameIfTargetReservedWord()
		Dim m As String = _
			   Replace(Replace(Me.Value, "[", ""), "]", "")
		If ModCommon.IsCSharpReservedWord(m) Then
			Value = "@" & m
		End If
	End Sub

	Public Sub RenameToken()
		LastTerm().RenameTerm()
	End Sub

	''' <summary>
	''' Compares case-sensitively with the containing type's name, or with the containing module's
	''' name when there is no type. With neither, or on an exception passed to HandleException, the
	''' result is False.
	''' </summary>
	Public Function SameNameAsEnclosingType() As Boolean
		Try
			Dim ignoreCase As Boolean = False

			If LogicalLine.ContainingTypeLine Is Nothing Then
				If LogicalLine.ContainingModuleLine Is Nothing Then
					Return False
				End If

				If (String.Compare(Value, LogicalLine.ContainingModuleLine.Name.Value, ignoreCase) = 0) _
				Then
					Return True

				End If

				Return False

			Else
				If (String.Compare(Value, LogicalLine.ContainingTypeLine.Name.Value, ignoreCase) = 0) _
					Then
					Return True

				End If

				Return False
			End If
		Catch ex As Exception
			ModMain.HandleException(ex)
			Return False
		End Try

	End Function

	Private Sub PopulateSymbolDictionaries()
		Dim line As LogicalLine = LogicalLine()

		' Variable and constant names on an aggregate line go into that line's own list. Otherwise
		' the nearest ancestor with ShouldContainIdentifiers takes the token, falling back to the
		' file.
		If line.IsAggregateLogicalLine AndAlso
				IsVariableConstantNameToken() Then
			CType(line, AggregateLogicalLine).Identifiers.Add(Me)

		ElseIf IsNothing(line.Parent) Then
			line.File.Identifiers.Add(Me)

		Else
			' it's a line within an aggregate.
			Dim parent As AggregateLogicalLine = line.Parent
			Do Until parent.ShouldContainIdentifiers
				parent = parent.Parent
				If IsNothing(parent) Then
					Exit Do
				End If
			Loop

			If IsNothing(parent) Then
				line.File.Identifiers.Add(Me)
			Else
				' Argument names on a delegate line are registered nowhere, not even project-wide,
				' because Exit Sub skips the project step below.
				If IsArgumentNameToken() AndAlso
						line.IsDelegateLine Then
					Exit Sub
				End If

				parent.Identifiers.Add(Me)
			End If
		End If

		Dim currentProject As VBProjectFile = ModMain.CurrentProject
		If currentProject IsNot Nothing AndAlso
			currentProject IsNot Nothing AndAlso
			currentProject.AllIdentifiers IsNot Nothing Then
			currentProject.AllIdentifiers.Add(Me)
		End If

		Return

	End Sub

	Public Overrides Function SystemType() As Type
		If IsNothing(Type) Then
			Return GetType(Object)
		Else
			Return Type.SystemType()
		End If
	End Function

End Class
