''' <summary>
''' Closure line for End Event, built empty or from an UndefinedLine passed to the base, that
''' identifies itself through the end-event test and pairs with its opening line through ClosesLine.
''' </summary>
Public NotInheritable Class EndEventLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsEndEventLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ClosesLine As System.Type
        Get
            ' Closes the Custom Event block opened by a CustomEventLine.
            Return GetType(CustomEventLine)
        End Get
    End Property

End Class
