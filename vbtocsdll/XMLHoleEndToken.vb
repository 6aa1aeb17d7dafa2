' Closing marker %> of an embedded expression in an XML literal; it permits an implicit line
' continuation before it and renders through XMLHoleToken as + or nothing.
Option Strict On
Option Explicit On

Public NotInheritable Class XMLHoleEndToken
    Inherits XMLHoleToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function

    Public Overrides Function IsXMLHoleEndToken() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Value is fixed at %&gt;; any assigned value is discarded.
    ''' </summary>
    Public Overrides Property Value() As String
        Get
            Return "%>"
        End Get
        Set(ByVal value As String)
            'do nothing
        End Set
    End Property

End Class
