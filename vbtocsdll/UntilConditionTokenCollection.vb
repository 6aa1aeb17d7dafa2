' A logical token collection for an Until condition, built from an index range of an existing
' token collection.
Option Strict Off
Public NotInheritable Class UntilConditionTokenCollection
    Inherits LogicalTokenCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub
End Class
