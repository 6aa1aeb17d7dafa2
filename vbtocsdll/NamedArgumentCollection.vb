''' <summary>
''' The arguments of a call that are passed by name.
''' </summary>
Public NotInheritable Class NamedArgumentCollection
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

End Class
