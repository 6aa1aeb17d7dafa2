''' <summary>
''' Keyword token for Binary, flagged through IsBinaryToken so callers can test for it without
''' casting.
''' </summary>
Public NotInheritable Class BinaryToken
    Inherits KeywordToken


    Public Overrides Function IsBinaryToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Binary"
        End Get
    End Property
End Class
