''' <summary>
''' Closing "End Operator" line; ClosesLine pairs it with the OperatorLine it ends, and
''' IsEndRoutineLineAbstract returns true so it is handled like other routine endings.
''' </summary>
Public NotInheritable Class EndOperatorLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides ReadOnly Property ClosesLine As System.Type
        Get
            Return GetType(OperatorLine)
        End Get
    End Property

    Public Overrides Function IsEndRoutineLineAbstract() As Boolean
        Return True
    End Function

End Class
