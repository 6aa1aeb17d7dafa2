''' <summary>
''' Token for the left-shift operator "&lt;&lt;", a kind of ShiftToken that reports itself through
''' IsLeftShiftToken.
''' </summary>
Public NotInheritable Class LeftShiftToken
    Inherits ShiftToken

    Public Overrides Function IsLeftShiftToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "<<"
        End Get

    End Property

End Class
