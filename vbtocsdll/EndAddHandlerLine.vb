''' <summary>
''' Closing "End AddHandler" line of a custom event; ClosesLine pairs it with the
''' CustomAddHandlerLine it ends, and IsEndAddHandlerLine flags it.
''' </summary>
Public NotInheritable Class EndAddHandlerLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEndAddHandlerLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ClosesLine As System.Type
        Get
            Return GetType(CustomAddHandlerLine)
        End Get
    End Property

End Class
