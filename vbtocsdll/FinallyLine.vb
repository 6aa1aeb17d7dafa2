''' <summary>
''' Logical line for a VB Finally statement, built empty or from an undefined line: it writes the C#
''' keyword finally, asks for a brace before the line and allows a block that is not indented to
''' follow.
''' </summary>
Public NotInheritable Class FinallyLine
    Inherits AggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides Function IsFinallyLine() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceBeforeLine() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "finally"
    End Function

End Class
