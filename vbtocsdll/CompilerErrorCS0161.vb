' Repairs a generated C# method that does not return a value on every path by inserting a
' default-valued return statement just before the method's closing line. The return type comes
' from the last word before the error column. When the current logical line is a routine, its
' declared return type replaces that word. As a last resort the type comes from the containing
' property or from the routine closed by an end line. The new line is spliced into the linked
' target lines, the file is repacked and a conversion note is added before the base fix runs.
Imports System.CodeDom.Compiler
Public NotInheritable Class CompilerErrorCS0161
	Inherits CSharpCompilerError

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ce As CompilerError, project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

	Overrides Function FixLine() As String
		Dim words() As String
		' The last space-separated word before the error column is taken as the return type, e.g.
		' "public static int" yields "int".
		words = Split(Trim(LineBeforeColumn()), " ")
		Dim returnType As String = StripWhitespace(words(UBound(words)))

		If LogicalLine IsNot Nothing AndAlso LogicalLine.IsRoutineLineAbstract Then
			returnType = CType(LogicalLine, RoutineLineAbstract).ReturnTypeString()
		End If
		' Braces are stripped so that they never end up inside the generated return expression.
		returnType = Replace(returnType, "{", "")
		returnType = Replace(returnType, "}", "")

		Dim currentLogicalLine As LogicalLine = LogicalLine()
		' When the error lands on a blank line that follows an end-of-routine line, that end line
		' is used instead, so the fallback type lookup below can reach the routine.
		If currentLogicalLine IsNot Nothing AndAlso currentLogicalLine.IsBlankLine Then
			Dim previousLogicalLine As LogicalLine = currentLogicalLine.PreviousSigificantLine
			If previousLogicalLine.IsEndRoutineLineAbstract Then
				currentLogicalLine = previousLogicalLine
			End If
		End If

		If returnType = "" AndAlso TargetLine IsNot Nothing AndAlso currentLogicalLine IsNot Nothing Then
			If currentLogicalLine.IsPropertyGetLine Then
				returnType = currentLogicalLine.ContainingPropertyLine().Type.ToTargetLanguage("")
			ElseIf currentLogicalLine.IsEndRoutineLine Then
				returnType = CType(CType(currentLogicalLine, EndRoutineLine).StartingLine, RoutineLineAbstract).Type.ToTargetLanguage("")
			End If
		End If

		Dim newLine As String = "return " & DefaultValueForType(returnType, Nothing, Nothing) & ";"
		Dim newTargetLine As TargetLine

		Dim etline As TargetLine = Nothing
		If TargetLine IsNot Nothing Then
			etline = TargetLine.FindEndOfFunction()
		End If
		Dim returnLine As String
		If IsNothing(etline) Then
			returnLine = MyBase.FixLine()   'can't find end of the function
		Else
			' The new line first copies its links from etline, and only then are both neighbours
			' pointed at it; etline.PreviousTargetLine must be read before it is overwritten.
			newTargetLine = New TargetLine(newLine, etline.LogicalLine)
			newTargetLine.NextTargetLine = etline
			newTargetLine.PreviousTargetLine = etline.PreviousTargetLine
			etline.PreviousTargetLine.NextTargetLine = newTargetLine
			etline.PreviousTargetLine = newTargetLine

			If VBFile IsNot Nothing Then VBFile.TargetLines.PackLines()
			Fixed = True
			InsertConversionNote(ConversionNoteType.Return_inserted)

			returnLine = MyBase.FixLine()
		End If

		Return returnLine
	End Function

	Overrides Function ErrorNumber() As String
		Return "CS0161"
	End Function
End Class
