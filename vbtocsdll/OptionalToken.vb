''' <summary>
''' Keyword token for the VB Optional parameter modifier, identified by IsOptionalToken and its
''' keyword text.
''' </summary>
Public NotInheritable Class OptionalToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOptionalToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Optional"
        End Get
    End Property
End Class
