''' <summary>
''' Holds the value expression of a #Const line as a range of an existing token collection, from a
''' start index to an end index.
''' </summary>
Public NotInheritable Class ConditionalConstantExpressionTokenCollection
    Inherits TokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
