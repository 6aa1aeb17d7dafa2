' Token for the right-shift operator ">>", identified through IsRightShiftToken and carrying ">>"
' as its keyword.
Option Strict Off
Option Explicit On

Public NotInheritable Class RightShiftToken
    Inherits ShiftToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRightShiftToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">>"
        End Get
    End Property
End Class
