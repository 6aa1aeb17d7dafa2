''' <summary>
''' Token for "&lt;" whose StringCompareCondition supplies the "&lt; 0" test applied when the
''' comparison is between strings.
''' </summary>
Public NotInheritable Class LessThanToken
    Inherits GreaterOrLessThanToken

    Public Overrides Function IsLessThanToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "<"
        End Get

    End Property

    Public Overrides Function StringCompareCondition() As String
        Return "< 0"
    End Function
End Class
