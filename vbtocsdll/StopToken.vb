''' <summary>
''' Keyword token for Stop, recognised through IsStopToken and carrying Stop as its keyword.
''' </summary>
Public NotInheritable Class StopToken
    Inherits KeywordToken
    Public Overrides Function IsStopToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Stop"
        End Get
    End Property
End Class
