''' <summary>
''' Closes a SyncLockLine; its output comes from the closure base class.
''' </summary>
Public NotInheritable Class EndSyncLockLine
	Inherits AggregateClosureLine
	Public Sub New()
	End Sub
	Public Sub New(ByVal ul As UndefinedLine)
		MyBase.New(ul)
	End Sub

	Public Overrides ReadOnly Property ClosesLine() As Type
		Get
			Return GetType(SyncLockLine)
		End Get
	End Property

End Class
