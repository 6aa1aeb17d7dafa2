''' <summary>
''' Modifier token range for a Namespace statement, created by NamespaceLine over tokens startIndex
''' to endIndex.
''' </summary>
Public NotInheritable Class NamespaceModifierTokenCollection
	Inherits ModifierTokenCollection

	Public Sub New()
	End Sub

	Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
		MyBase.New(tokenCollection, startIndex, endIndex)
	End Sub

End Class
