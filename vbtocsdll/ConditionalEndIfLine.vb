''' <summary>
''' Represents a #End If line, which always converts to C# #endif.
''' </summary>
Public NotInheritable Class ConditionalEndIfLine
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

    ''' <summary>
    ''' Matches when the first two logical tokens are #End and If; a line with fewer than two tokens
    ''' is rejected before either token is read.
    ''' </summary>
    Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 2 Then Return False
            If Not u.FirstLogicalToken().IsPoundEndToken() Then Return False
            If u.SecondLogicalToken().IsIfToken() Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "#endif"
    End Function

    Public Overrides Function TargetLineType() As TargetLineType
        Return TargetLineType.CONDITIONAL_COMPILATION
    End Function
End Class
