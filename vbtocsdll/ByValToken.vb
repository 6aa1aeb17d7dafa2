''' <summary>
''' Keyword token for "ByVal"; it also answers true to IsByRefOrByValToken.
''' </summary>
Public NotInheritable Class ByValToken
    Inherits ByRefOrByValToken

    Public Overrides Function IsByValToken() As Boolean
        Return True
    End Function

#Region "Keywords & Symbols"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "ByVal"
        End Get
    End Property

#End Region

End Class
