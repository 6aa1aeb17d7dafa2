''' <summary>
''' Keyword token for Short; it only identifies itself through IsShortToken and its keyword text.
''' </summary>
Public NotInheritable Class ShortToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub
    
    Public Overrides Function IsShortToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Short"
        End Get
    End Property
End Class
