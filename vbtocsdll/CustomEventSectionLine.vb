''' <summary>
''' Abstract base for lines inside a custom event block, built only by subclasses.
''' </summary>
Public MustInherit Class CustomEventSectionLine
    Inherits AggregateLogicalLine

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

End Class
