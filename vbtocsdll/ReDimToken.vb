''' <summary>
''' Keyword token for "ReDim".
''' </summary>
Public NotInheritable Class ReDimToken
    Inherits KeywordToken

#Region "Methods"
    ''' <summary>
    ''' Lets code holding a general token recognise ReDim without a type cast.
    ''' </summary>
    Public Overrides Function IsReDimToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Same text for every instance, spelled as in VB source.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "ReDim"
        End Get
    End Property
#End Region
End Class
