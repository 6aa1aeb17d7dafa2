''' <summary>
''' Logical line holding XML literal content: flags itself as an XML line and renders as its
''' converted tokens with nothing added.
''' </summary>
Public NotInheritable Class XMLLine
    Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsXMLLine() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return Tokens.ToTargetLanguage()
    End Function
End Class
