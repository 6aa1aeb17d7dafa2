''' <summary>
''' Collection of class lines keyed by the class name in upper case, so lookups ignore case.
''' </summary>
Public NotInheritable Class ClassLineCollection
Inherits VBConverterIndexedObjectCollection

    Public Overloads Sub Add(ByVal c As ClassLine)
        If Not Me.Item(c.Name.Value.ToUpper) Then
            MyBase.Add(c.Name.Value.ToUpper, c)
        End If
    End Sub

End Class
