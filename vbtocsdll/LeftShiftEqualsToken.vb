''' <summary>
''' Token for the compound left-shift assignment, spelled "&lt;&lt;=" in the source and identified
''' through IsLeftShiftEqualsToken.
''' </summary>
Public NotInheritable Class LeftShiftEqualsToken
    Inherits AssignmentToken
    Public Overrides Function IsLeftShiftEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "<<="
        End Get

    End Property

End Class
