Option Strict On
Option Explicit On
Public MustInherit Class AggregateClosureLine
    Inherits NonAggregateLogicalLine

    Private m_StartingLine As AggregateLogicalLine

    Public MustOverride ReadOnly Property ClosesLine() As System.Type

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
        ' Me(ul) calls the default property DetermineParent. Besides returning the parent, it
        ' marks the matched opener closed and sets StartingLine.
        Me.Parent = Me(ul)
    End Sub

    Public NotOverridable Overrides Function IsAggregateClosureLine() As Boolean
        Return True
    End Function

    Public Overridable ReadOnly Property AlternateClosesLine() As System.Type
        Get
            Return Nothing
        End Get
    End Property
    Protected Overridable Default ReadOnly Property DetermineParent(ByVal ul As UndefinedLine) As AggregateLogicalLine
        Get
            Dim P As AggregateLogicalLine = ul.Parent
            If P Is Nothing Then Return Nothing
            ' Walks up to the nearest unclosed opener of the ClosesLine type, a subclass of it, or
            ' the AlternateClosesLine type.
            Do Until (P.GetType.IsSubclassOf(ClosesLine) OrElse P.GetType Is ClosesLine OrElse P.GetType Is AlternateClosesLine) AndAlso Not P.IsClosed
                'In the if, select case, while, for, and try it is possible that there is Not a matching Line
                'with which to pair the current endLine, so always get the first unclosed if, otherwise, if there
                'is an exception(such as a label line) MSVC kicks the parser to a 'next' with no matching loop
                If Me.IsEndIfLine AndAlso Not P.IsClosed AndAlso P.IsElseLineAbstract Then Exit Do
                P = P.Parent
                ' With no match, Nothing is returned and StartingLine stays unset.
                If P Is Nothing Then Return Nothing
            Loop
            P.IsClosed = True
            StartingLine = P
            Return P.Parent
        End Get
    End Property
    Public Property StartingLine() As AggregateLogicalLine
        Get
            Return m_StartingLine
        End Get
        Set(ByVal value As AggregateLogicalLine)
            m_StartingLine = value
        End Set
    End Property
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Every closing line becomes a single "}".
        Return "}"
    End Function

End Class
