''' <summary>
''' Keyword token for VB "On". It always allows an implicit line continuation before it, allows one
''' after it except on Option lines, and reports itself as a LINQ clause token.
''' </summary>
Public NotInheritable Class OnToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        If Me.LogicalLine IsNot Nothing Then
            Dim line As LogicalLine = Me.LogicalLine()
            ' In a line like "Option Strict On" the token ends the statement, so no continuation
            ' is reported after it. A token with no line allows continuation.
            Return Not (line.FirstLogicalToken IsNot Nothing AndAlso line.FirstLogicalToken.IsOptionToken)
        Else
            Return True
        End If
    End Function

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function


    Public Overrides Function IsOnToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "On"
        End Get
    End Property

End Class
