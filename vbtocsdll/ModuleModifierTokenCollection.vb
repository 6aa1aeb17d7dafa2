''' <summary>
''' Modifier collection for module lines; both constructors only forward to the base, the ranged one
''' passing the token span unchanged.
''' </summary>
Public NotInheritable Class ModuleModifierTokenCollection
    Inherits ModifierTokenCollection
#Region "Class Model Behavior"

    Public Sub New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
#End Region
End Class
