''' <summary>
''' Keyword token for "RaiseEvent". RaiseEventLine.Match tests a line's first logical token through
''' the IsRaiseEventToken override.
''' </summary>
Public NotInheritable Class RaiseEventToken
    Inherits KeywordToken

#Region "Methods"
    Public Overrides Function IsRaiseEventToken() As Boolean
        Return True
    End Function
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "RaiseEvent"
        End Get
    End Property
#End Region
End Class
