''' <summary>
''' Keyword token for Declare: it answers true to IsDeclareToken and reports Declare as its keyword.
''' </summary>
Public NotInheritable Class DeclareToken
    Inherits KeywordToken

#Region "Public Properties"
    Public Overrides Function IsDeclareToken() As Boolean
        Return True
    End Function
#End Region
#Region "Public Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Declare"
        End Get
    End Property
#End Region
End Class
