Imports System.CodeDom.Compiler

''' <summary>
''' Handles CS0138, where a using directive names a class rather than a namespace.
''' </summary>
Public NotInheritable Class CompilerErrorCS0138
	Inherits CompilerErrorCommentOutLine

	Public Sub New()
	End Sub

	Public Sub New(ByVal ce As CompilerError, ByVal project As VBProjectFile)
		MyBase.New(ce, project)
	End Sub

	Public Overrides Function FixLine() As String

		' From VS2015 on, C# allows "using static" for a class, so the directive is kept.
		If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2015OrGreater() Then
			Dim newLine = TargetLineReplace(LineText(), "using ", "using static ", 0)
			Fixed = True
			Return newLine

		End If

		' Earlier versions record the import as deleted and let the base class comment out the
		' line.
		If VBFile IsNot Nothing Then
			VBFile.DeletedImportNames.Add(ImportName)
			InsertConversionNote(ModConversionNoteType.ConversionNoteType.Using_directive_referring_to_class_commented_out)
		End If

		Return MyBase.FixLine()
	End Function

	'Another fix may have changed this into a call to a conatining class now imported in vb file.
	'For example: "Import My.Resources"  and then this is used in the code : "My.Resources.Login"
	'Just leave these. Which is done be returning the value of FIXEd from fixline.
	Protected Overrides Function ForceFix() As Boolean
		If Fixed Then
			Return True
		End If
		Return False
	End Function

	Private Function ImportName() As String
		Return ErrorTextWord(10)
	End Function

	Public Overrides Function ErrorNumber() As String
		Return "CS0138"
	End Function

End Class
