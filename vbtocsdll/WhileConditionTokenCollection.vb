''' <summary>
''' Token range holding a loop condition. It adds nothing to LogicalTokenCollection except its own
''' type.
''' </summary>
Public NotInheritable Class WhileConditionTokenCollection
    Inherits LogicalTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

End Class
