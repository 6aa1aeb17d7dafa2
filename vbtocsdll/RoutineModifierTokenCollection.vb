''' <summary>
''' A modifier collection for routines; both constructors only forward to the base, optionally over
''' a start-to-end token range.
''' </summary>
Public Class RoutineModifierTokenCollection
    Inherits ModifierTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub


End Class
