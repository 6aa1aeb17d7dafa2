''' <summary>
''' Keyword token for "Resume".
''' </summary>
Public NotInheritable Class ResumeToken
    Inherits KeywordToken

#Region "Methods"
    ''' <summary>
    ''' Lets code holding a general token recognise Resume without a type cast.
    ''' </summary>
    Public Overrides Function IsResumeToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Fixed spelling of the keyword, shared by every instance.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Resume"
        End Get
    End Property
#End Region
End Class
