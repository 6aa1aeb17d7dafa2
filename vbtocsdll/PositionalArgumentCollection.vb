''' <summary>
''' The arguments of a call that are passed by position, in source order.
''' </summary>
Public NotInheritable Class PositionalArgumentCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

End Class
