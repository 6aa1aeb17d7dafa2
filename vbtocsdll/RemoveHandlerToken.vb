''' <summary>
''' Keyword token for "RemoveHandler".
''' </summary>
Public NotInheritable Class RemoveHandlerToken
    Inherits KeywordToken

#Region "Methods"
    ''' <summary>
    ''' Overridden so a RemoveHandler keyword is recognisable through the common token test.
    ''' </summary>
    Public Overrides Function IsRemoveHandlerToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Always the same keyword text, whatever the instance.
    ''' </summary>
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "RemoveHandler"
        End Get
    End Property
#End Region
End Class
