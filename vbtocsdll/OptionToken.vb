''' <summary>
''' Keyword token for VB Option, which OnToken looks for at the start of a line.
''' </summary>
Public NotInheritable Class OptionToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOptionToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Option"
        End Get
    End Property
End Class
