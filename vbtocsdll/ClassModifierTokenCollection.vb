''' <summary>
''' Modifier-token collection for class declarations; both constructors only pass through to
''' ModifierTokenCollection, one taking a token collection and an index range.
''' </summary>
Public NotInheritable Class ClassModifierTokenCollection
Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
