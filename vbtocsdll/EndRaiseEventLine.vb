''' <summary>
''' Closing "End RaiseEvent" line of a custom event; ClosesLine pairs it with the
''' CustomRaiseEventLine it ends, and IsEndRaiseEventLine flags it.
''' </summary>
Public NotInheritable Class EndRaiseEventLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEndRaiseEventLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ClosesLine As System.Type
        Get
            Return GetType(CustomRaiseEventLine)
        End Get
    End Property

End Class
