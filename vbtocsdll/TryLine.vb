''' <summary>
''' Logical line for a VB Try statement. It emits the C# keyword try, allows blocks that are not
''' indented, and can be left only by an Exit Try line.
''' </summary>
Public NotInheritable Class TryLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsTryLine() As Boolean
        Return True
    End Function

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "try"
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    Public Overrides Function CanBeExitedBy(ByVal l As ExitAggregrateLine) As Boolean
        ' A Nothing exit line, or any exit other than Exit Try, is refused.
        If l Is Nothing Then Return False
        If l.IsExitTryLine Then Return True
        Return False
    End Function
End Class
