''' <summary>
''' Keyword token for the VB "Call" keyword.
''' </summary>
Public NotInheritable Class CallToken
    Inherits KeywordToken

    Public Overrides Function IsCallToken() As Boolean
        Return True
    End Function

#Region "Keywords & Symbols"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Call"
        End Get
    End Property

#End Region

End Class
