' Keyword token for For, recognised through IsForToken.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class ForToken
    Inherits KeywordToken

    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsForToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "For"
        End Get
    End Property
End Class
