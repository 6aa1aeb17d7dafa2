' Token for the compound right-shift assignment ">>=", recognised through IsRightShiftEqualsToken
' and written through its Keyword.
Option Strict Off
Option Explicit On

Public NotInheritable Class RightShiftEqualsToken
    Inherits AssignmentToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsRightShiftEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ">>="
        End Get
    End Property
End Class
