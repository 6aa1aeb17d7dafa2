' Fixes the use of an unassigned local variable by giving its declaration a default value and
' reconverting that declaration line. Three routes are tried in turn. First, it follows the
' definition of a matching first term on the reported line. Second, it walks back through earlier
' logical lines, up to the nearest named aggregate line, looking for a declaration of the name.
' Third, for "returnValue", it rewrites the declaration emitted for the enclosing function or
' property. Each success records a note with the old and new text, and the whole fix is skipped
' when RespondToCS0165 is off.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0165
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Overrides Function FixLine() As String
		If Not ApplicationSettings.RespondToCS0165 Then
			Fixed = False
			Return MyBase.FixLine()
		End If
		If TargetLine Is Nothing Then
			Return MyBase.FixLine()
		End If
		Dim currentLine As LogicalLine = TargetLine.LogicalLine
		If currentLine Is Nothing Then
			Return MyBase.FixLine()
		End If

		' Matching is case-insensitive and also accepts a term's renamed form, so a VB name
		' renamed during conversion still matches the C# name in the error.
		Dim name As String = VarName().ToUpper
		For Each theToken In currentLine.Tokens.Contents
			If theToken.IsIdentifierReferenceToken Then
				For Each theTerm In CType(theToken, IdentifierToken).Terms.Contents
					If theTerm.TermUpper = name OrElse (theTerm.TermRenamed.ToUpper = name) Then
						' Only the first term of a dotted reference can be the local itself; if
						' its definition line is not a variable declaration, the search continues
						' with later terms and tokens.
						If theTerm.IsFirstTerm AndAlso Not IsNothing(theTerm.Definition) AndAlso theTerm.Definition.IsVariableNameToken() Then
							Dim definedLine = CType(theTerm.Definition, VariableNameToken).LogicalLine()
							' The old text is captured before the change so the note can show
							' before and after.
							Dim line = definedLine.TargetLineText().Trim()
							CType(CType(theTerm.Definition, VariableNameToken).Definition, VariableDefinition).CreateDefaultValue()
							If definedLine.IsVariableDeclarationLine() Then
								definedLine.File.TargetLines.ReconvertLogicalLine(definedLine)
								Fixed = True
								InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, definedLine.File.Id, definedLine.Project.Id, definedLine.TargetLineNbr, line, definedLine.TargetLineText.Trim(), definedLine.OriginalLineNumber(), definedLine.PhysicalLine.Text.Trim())
								Return MyBase.FixLine()
							End If
						End If
					End If
				Next
			End If
		Next

		If IsNothing(currentLine.PreviousLogicalLine) Then
			ErrorFixingCompilerError("Cannot find variable definition for " & VarName() & " in CompilerErrorCS0165. ")
			Return MyBase.FixLine()
		End If

		' The walk stops on the first named aggregate line, which the returnValue case below then
		' treats as the enclosing routine.
		While currentLine IsNot Nothing AndAlso Not currentLine.IsNamedAggregateLogicalLine()
			If currentLine.IsVariableDeclarationLine() Then
				For Each variable As VariableDefinition In CType(currentLine, VariableDeclarationLine).Definitions.Contents
					If variable.Name.Value.ToUpper = VarName.ToUpper() Then
						Dim line = currentLine.TargetLineText().Trim()
						variable.CreateDefaultValue()
						currentLine.File.TargetLines.ReconvertLogicalLine(currentLine)
						Fixed = True
						InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, currentLine.File.Id, currentLine.Project.Id, currentLine.TargetLineNbr, line, currentLine.TargetLineText.Trim(), currentLine.OriginalLineNumber(), currentLine.PhysicalLine.Text.Trim())
						Return MyBase.FixLine()
					End If
				Next
			End If
			If IsNothing(currentLine.PreviousLogicalLine) Then
				Try
					' With no previous logical line, the step back goes through the target line
					' before this line's first target line; any failure ends the walk with
					' Nothing.
					currentLine = CType(CType(currentLine.TargetLines(0), TargetLine).PreviousTargetLine, TargetLine).LogicalLine
				Catch
					currentLine = Nothing
				End Try
			Else
				currentLine = currentLine.PreviousLogicalLine
			End If
		End While

		If VarName() = "returnValue" AndAlso currentLine IsNot Nothing Then
			Dim routineLine As RoutineLineAbstract = CType(currentLine, RoutineLineAbstract)
			Dim v As TargetLine = Nothing
			If currentLine.IsFunctionLine() Then
				v = CType(routineLine.TargetLines.Last(), TargetLine)
			ElseIf currentLine.IsPropertyLine Then
				v = CType(routineLine.NextSigificantLine.TargetLines.Last(), TargetLine)
			End If
			' For an int function the last emitted line must read "int returnValue;", and it
			' becomes "int returnValue = " plus the type's default value and ";".
			If StripWhitespace(v.Text) = routineLine.Type.ToTargetLanguage("") & " returnValue;" Then
				Dim line = v.Text.Trim()
				v.Text = routineLine.Type.ToTargetLanguage("") & " returnValue = " & DefaultValueForType(routineLine.Type.ToTargetLanguage(""), Nothing, Nothing) & ";"
				Fixed = True
				InsertConversionNote(ConversionNoteType.Local_variable_assigned_default_value, currentLine.File.Id, currentLine.Project.Id, currentLine.TargetLineNbr, line, v.Text.Trim(), currentLine.OriginalLineNumber(), currentLine.PhysicalLine.Text.Trim())
				Return MyBase.FixLine()
			End If
		End If
		Return MyBase.FixLine()
	End Function

	Private Function VarName() As String
		' Word 5 of the error text serves as the variable name throughout.
		Return ErrorTextWord(5)
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0165"
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function
End Class
