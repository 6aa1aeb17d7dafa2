''' <summary>
''' Closing "End RemoveHandler" line of a custom event; ClosesLine pairs it with the
''' CustomRemoveHandlerLine it ends, and IsEndRemoveHandlerLine flags it.
''' </summary>
Public NotInheritable Class EndRemoveHandlerLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEndRemoveHandlerLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ClosesLine As System.Type
        Get
            Return GetType(CustomRemoveHandlerLine)
        End Get
    End Property

End Class
