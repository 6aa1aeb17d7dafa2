' A charset-modifier token that answers True to IsUnicodeToken and reports "Unicode" as its
' keyword.
Option Strict Off
Public NotInheritable Class UnicodeToken
    Inherits CharsetModifierToken

    Public Sub New()
    End Sub

    Public Overrides Function IsUnicodeToken() As Boolean
        Return True
    End Function

    Public Overloads Overrides ReadOnly Property Keyword() As String
        Get
            Return "Unicode"
        End Get
    End Property
End Class
