''' <summary>
''' Base for all On Error statements. Building one from a parsed line marks its file as containing
''' On Error lines, and Match accepts any line of two or more tokens starting with On Error.
''' </summary>
Public MustInherit Class OnErrorLine
	Inherits NonAggregateLogicalLine

	Protected Sub New()
	End Sub

	Protected Sub New(ul As UndefinedLine)
		MyBase.new(ul)
		Dim f As VBFile = File
		If Not f Is Nothing Then
			f.HasOnErrorLines = True
		End If
	End Sub

	Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
		Get
			If u.LogicalTokenCount < 2 Then Return False
			If u.FirstLogicalToken().IsOnToken AndAlso u.SecondLogicalToken().IsErrorToken Then Return True
			Return False
		End Get
	End Property

End Class
