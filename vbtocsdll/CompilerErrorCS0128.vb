' Resolves a duplicate local variable by renaming the declared variable with a numeric suffix. It
' updates the declaration, every recorded reference and a following foreach-body assignment. The
' new name is stored in the shared VariablesRenamed map under the name from the error text.
Imports System.CodeDom.Compiler

Public NotInheritable Class CompilerErrorCS0128
	Inherits CSharpCompilerError

	' Keys in this hashtable are variable full names (class.method.varName) values are the 
	' new name (varName_n)
	Public Shared Property VariablesRenamed As New Hashtable


	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		Try

			' DirectCast throws when the line is not a declaration; the Catch block then falls
			' back to plain text edits.
			Dim vdl As VariableDeclarationLine = DirectCast(LogicalLine(), VariableDeclarationLine)
			Dim vd As VariableDefinition = CType(vdl.Definitions(0), VariableDefinition)
			' Picks the definition whose name matches the error name, ignoring case; if none
			' matches, the first definition is kept.
			For Each dv As VariableDefinition In vdl.Definitions.Contents
				If String.Equals(dv.Name.Value, Name(), StringComparison.OrdinalIgnoreCase) Then
					vd = dv
					Exit For
				End If
			Next
			Dim newName As String = RenameVariable(vd.Name.Value)

			vd.Name.Value = newName
			vd.Name.Terms(0).TermRenamed = newName

			LogicalLine.ReconvertLogicalLine()

			' Each referencing line is reconverted so its regenerated text picks up TermRenamed.
			For Each t As Term In vd.Name.References.Contents
				t.TermRenamed = newName
				t.LogicalLine().ReconvertLogicalLine()
			Next

			' See if the variable was used as the index variable fo a ForEach statement
			' and if an additional Assignment statement must be adjusted:
			' The [i] = ... in 
			'		ForEach element As XElement In collection
			'           xx[i] = 1
			'		Next
			Dim tl As TargetLine = TargetLine
			If tl IsNot Nothing Then
				Dim gl As BasicTargetLine = tl.NextTargetLine
				If gl IsNot Nothing AndAlso gl.IsForEachStatement() Then
					gl = gl.NextTargetLine
					If gl IsNot Nothing AndAlso gl.IsStartingBracket() Then
						gl = gl.NextTargetLine
						' The text after "name = " is kept, so "x = a[i];" becomes "x_1 = a[i];".
						If gl IsNot Nothing AndAlso gl.Text.Trim() Like Name & " = *" Then
							gl.Text = newName & " = " & Mid(gl.Text, InStr(gl.Text, Name & " = ") + Name.Length + 3)
						End If
					End If
				End If
			End If


			Dim key As String = Name()
			' An existing key is overwritten, so the map holds the latest name.
			If VariablesRenamed.Contains(key) Then
				VariablesRenamed(key) = newName
			Else
				VariablesRenamed.Add(key, newName)
			End If

			Fixed = True

			Return MyBase.FixLine()

		Catch ex As Exception
			Dim lac As String = LineAfterColumn()
			Fixed = True
			' With no "=", the whole line is commented out. Otherwise the text from the first
			' space on is kept, dropping the type: "int i = 0;" gives " i = 0;".
			If InStr(lac, "=") = 0 Then
				Return "// " & LineText()
			End If
			Dim p1 As Integer = InStr(LineText(), " ")
			Return Mid(LineText(), p1)

		End Try

	End Function

	Private Function RenameVariable(ByVal varName As String) As String
		Dim parts() As String
		Dim s As String

		' For example, "count" gives "count_1", "count_1" gives "count_2" and "a_b" gives "a_b_1".
		If Not varName Like "*_*" Then
			Return varName & "_1"
		End If

		parts = Split(varName, "_")
		If UBound(parts) = 0 OrElse Not IsNumeric(parts(UBound(parts))) Then
			Return varName & "_1"
		End If

		parts(UBound(parts)) = CInt(parts(UBound(parts))) + 1
		s = ""
		For i As Integer = 0 To UBound(parts)
			If i > 0 Then s = s & "_"
			s = s & parts(i)
		Next

		Return s

	End Function

	Private Function Name() As String
		Return ErrorTextWord(4)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0128"
	End Function

	Protected Overrides Function ForceFix() As Boolean
		Return True
	End Function

End Class
