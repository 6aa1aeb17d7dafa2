' Shared base for For-style loop lines. It lets an Exit For line exit them and permits
' non-indented blocks. It holds the loop control variable either as a reference to an existing
' variable or as a new definition from an As clause.
Option Compare Binary
Option Explicit On
Option Strict On
Public MustInherit Class ForLineAbstract
    Inherits AggregateLogicalLine

    Protected Sub New()
    End Sub

    Protected Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsForLineAbstract() As Boolean
        Return True
    End Function

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Only an Exit For line can exit this loop; Nothing and every other kind of exit line return
    ''' False.
    ''' </summary>
    Public Overrides Function CanBeExitedBy(ByVal l As ExitAggregrateLine) As Boolean
        If l Is Nothing Then
            Return False
        ElseIf l.IsExitForLine Then
            Return True
        End If
        Return False
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Set by a subclass's Parse when the loop reuses an existing variable; otherwise it is
    ''' Nothing.
    ''' </summary>
    Public LoopControlVariable As IdentifierReferenceToken

    ''' <summary>
    ''' Set when the loop declares its variable with As; otherwise it is Nothing.
    ''' </summary>
    Public LoopControlVariableDef As VariableDefinition
End Class
