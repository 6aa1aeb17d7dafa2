''' <summary>
''' Represents a #Else line, which always converts to C# #else and is classed as
''' conditional-compilation output.
''' </summary>
Public NotInheritable Class ConditionalElseLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "#else"
    End Function

    Public Overrides Function TargetLineType() As TargetLineType
        Return TargetLineType.CONDITIONAL_COMPILATION
    End Function

End Class
