''' <summary>
''' Token range for exception-related tokens. It adds nothing beyond its base collection.
''' </summary>
Public NotInheritable Class ExceptionTokenCollection
	Inherits TokenCollection

	Public Sub New()

	End Sub

	Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
