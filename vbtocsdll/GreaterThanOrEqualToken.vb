' Token for the >= operator. When the comparison is done on a string-compare result, its condition
' text ">= 0" tests that result against zero.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class GreaterThanOrEqualToken
    Inherits GreaterOrLessThanToken

    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsGreaterThanOrEqualToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">="
        End Get
    End Property

    Public Overrides Function StringCompareCondition() As String
        Return ">= 0"
    End Function
End Class
