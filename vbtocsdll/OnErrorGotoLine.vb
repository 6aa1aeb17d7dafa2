''' <summary>
''' Abstract base shared by the label, 0 and -1 forms of On Error GoTo.
''' </summary>
Public MustInherit Class OnErrorGotoLine
	Inherits OnErrorLine

	Protected Sub New()
	End Sub

	Protected Sub New(ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

End Class
