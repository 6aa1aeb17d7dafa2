''' <summary>
''' Keyword token for "AddHandler".
''' </summary>
Public NotInheritable Class AddHandlerToken
    Inherits KeywordToken

#Region "Methods"
    ''' <summary>
    ''' AddHandlerLine.Match tests this on a line's first logical token to pick out AddHandler
    ''' lines, outside custom events.
    ''' </summary>
    Public Overrides Function IsAddHandlerToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "AddHandler"
        End Get
    End Property
#End Region
End Class
