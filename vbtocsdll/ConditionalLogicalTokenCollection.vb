''' <summary>
''' Token collection type with only a default constructor and no behaviour of its own.
''' </summary>
Public NotInheritable Class ConditionalLogicalTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

End Class
