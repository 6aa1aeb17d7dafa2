''' <summary>
''' Converts a bare VB End statement into "ProjectData.EndApp();" and marks the file as needing
''' compiler services.
''' </summary>
Public NotInheritable Class EndLine
	Inherits NonAggregateLogicalLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
		Me.File.NeedsCompilerServices = True
	End Sub

	Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
		Return "ProjectData.EndApp();"
	End Function

End Class
