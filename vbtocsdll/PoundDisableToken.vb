''' <summary>
''' Marks the #Disable keyword that begins a #Disable Warning line; IsPoundDisableToken returns True
''' for it.
''' </summary>
Public Class PoundDisableToken
    Inherits KeywordToken
    Public Sub New()
    End Sub
    Public Overrides Function IsPoundDisableToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "#Disable"
        End Get
    End Property
End Class
