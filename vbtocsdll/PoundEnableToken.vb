''' <summary>
''' Marks the #Enable keyword that begins an #Enable Warning line; IsPoundEnableToken returns True
''' for it.
''' </summary>
Public Class PoundEnableToken
    Inherits KeywordToken
    Public Sub New()
    End Sub
    Public Overrides Function IsPoundEnableToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "#Enable"
        End Get
    End Property
End Class
