' Token for the closing brace of a VB array or collection literal; it reports itself as an array
' end, writes } and lets a line break stand before it without a continuation character.
Option Explicit On
Option Strict On

Public NotInheritable Class ArrayEndToken
    Inherits ArrayToken

    Public Sub New()
    End Sub

    Public Overrides Function IsArrayEndToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal inAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, inAttribute, pos)
    End Sub

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "}"
        End Get
    End Property

End Class
