''' <summary>
''' Statement token range adding nothing to StatementTokenCollection, built over startIndex to
''' endIndex of a token collection.
''' </summary>
Public NotInheritable Class NumericTokenCollection
	Inherits StatementTokenCollection

	Public Sub New()
	End Sub

	Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
