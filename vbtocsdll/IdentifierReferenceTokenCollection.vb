''' <summary>
''' Holds identifier reference tokens keyed by the token itself, so adding a token again replaces
''' its entry instead of duplicating it. Merging adds each token of the other collection.
''' </summary>
Public Class IdentifierReferenceTokenCollection
    Inherits VBConverterIndexedObjectCollection

    Public Sub Add(ByVal t As Token)

        If Contents.ContainsKey(t) Then
            Contents(t) = t
        Else
            Contents.Add(t, t)
        End If

    End Sub
    Public Sub Add(ByVal c As IdentifierReferenceTokenCollection)

        Dim t As Token
        For Each t In c.Contents.Values

            Add(t)

        Next

    End Sub
End Class
