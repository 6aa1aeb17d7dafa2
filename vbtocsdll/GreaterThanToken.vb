Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class GreaterThanToken
    Inherits GreaterOrLessThanToken


    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Always True for this token type.
    ''' </summary>
    Public Overrides Function IsGreaterThanToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The same symbol is used in VB and C#.
            Return ">"
        End Get
    End Property

    ''' <summary>
    ''' Only the operator and zero are returned; the comparison result they follow is written
    ''' elsewhere.
    ''' </summary>
    Public Overrides Function StringCompareCondition() As String
        ' Tested against a three-way comparison result: positive means greater.
        Return "> 0"
    End Function
End Class
