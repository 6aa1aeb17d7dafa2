''' <summary>
''' Collection of inspector objects. The name-and-value overload wraps the pair in a new
''' InspectorObject before adding it.
''' </summary>
Public NotInheritable Class InspectorObjects
    Inherits VBConverterObjectCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Sub Add(ByVal name As String, ByVal value As Object)
        Add(New InspectorObject(name, value))
    End Sub

End Class
