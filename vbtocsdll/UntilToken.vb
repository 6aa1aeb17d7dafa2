' A keyword token that answers True to IsUntilToken and reports "Until" as its keyword text.
Option Strict Off
Public NotInheritable Class UntilToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsUntilToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Until"
        End Get
    End Property
End Class
