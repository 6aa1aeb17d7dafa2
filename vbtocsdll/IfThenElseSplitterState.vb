Public Class IfThenElseSplitterState
    Inherits LineSplitterState


    Public Enum IfThenElseSplitterStateEnum
        None
        Middle_Of_If_Statement
    End Enum

    Public State As IfThenElseSplitterStateEnum = IfThenElseSplitterStateEnum.None
    Public Lines As ArrayList = New ArrayList
    ''' <summary>
    ''' Number of End If lines still owed for the If being split.
    ''' </summary>
    Public IfNestingLevel As Integer = 0

End Class
