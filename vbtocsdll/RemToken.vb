''' <summary>
''' Keyword token for "Rem".
''' </summary>
Public NotInheritable Class RemToken
    Inherits KeywordToken

#Region "Methods"
    ''' <summary>
    ''' Lets callers identify a Rem keyword from any token reference without casting.
    ''' </summary>
    Public Overrides Function IsRemToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Fixed keyword text, the same for every instance.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Rem"
        End Get
    End Property
#End Region
End Class
