''' <summary>
''' Concrete collection types for physical lines and their tokens; the token collection can tell
''' whether its line ends in a line-continuation token.
''' </summary>
Public NotInheritable Class PhysicalLineCollection
    Inherits LineCollection

End Class

Public NotInheritable Class PhysicalLineTokenCollection
    Inherits LineTokenCollection
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(line As LineAbstract)
        MyBase.New(line)
    End Sub
    Public ReadOnly Property HasLineContinuation() As Boolean
        Get
            ' An empty collection has no last token and so reports no continuation.
            If IsNothing(Me.Last()) Then Return False
            Return Me.Last.IsLineContinuationToken()
        End Get
    End Property

End Class
