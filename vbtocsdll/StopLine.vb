''' <summary>
''' Converts a VB Stop statement into a C# call that breaks into an attached debugger.
''' </summary>
Public NotInheritable Class StopLine
    Inherits NonAggregateLogicalLine
    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "Debugger.Break();"
    End Function
End Class
