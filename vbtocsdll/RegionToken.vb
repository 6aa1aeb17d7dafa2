''' <summary>
''' Keyword token for "Region".
''' </summary>
Public NotInheritable Class RegionToken
    Inherits KeywordToken

#Region "Methods"
    ''' <summary>
    ''' Overridden so a Region keyword can be detected through the shared token interface.
    ''' </summary>
    Public Overrides Function IsRegionToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Constant spelling, identical for all instances of this token.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Region"
        End Get
    End Property
#End Region
End Class
