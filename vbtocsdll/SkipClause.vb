' Skip query clause: its three constructors only forward to LinqNoVariableFunctionClause, and
' TargetFunctionName supplies Skip as the method name that base uses.
Option Strict On
Option Explicit On

Public Class SkipClause
    Inherits LinqNoVariableFunctionClause

    Public Sub New()

    End Sub

    Public Sub New(ByVal tc As TokenCollection, ByVal startPos As Integer, ByVal endPos As Integer, ByVal linqKeywordToken As Token)
        MyBase.New(tc, startPos, endPos, linqKeywordToken)
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Protected Overrides Function TargetFunctionName() As String
        Return "Skip"
    End Function
End Class
