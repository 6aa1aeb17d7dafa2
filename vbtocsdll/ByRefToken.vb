''' <summary>
''' Keyword token for "ByRef"; it also answers true to IsByRefOrByValToken.
''' </summary>
Public NotInheritable Class ByRefToken
    Inherits ByRefOrByValToken

    Public Overrides Function IsByRefToken() As Boolean
        Return True
    End Function

#Region "Keywords & Symbols"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByRef"
        End Get
    End Property

#End Region

End Class
