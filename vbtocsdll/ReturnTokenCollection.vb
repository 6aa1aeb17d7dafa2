''' <summary>
''' Token range holding the expression after Return. It adds nothing to StatementTokenCollection
''' except its own type, which ReturnLine uses for Expression.
''' </summary>
Public NotInheritable Class ReturnTokenCollection
    Inherits StatementTokenCollection

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

#End Region
End Class
