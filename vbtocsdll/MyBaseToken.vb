''' <summary>
''' Keyword token for MyBase; its translation is whatever TargetMyBaseKeyword holds rather than a
''' fixed literal string.
''' </summary>
Public NotInheritable Class MyBaseToken
    Inherits KeywordToken

#Region "Class Model Behavior"
    Public Overrides Function IsMyBaseToken() As Boolean
        Return True
    End Function
#End Region

#Region "Translation"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "MyBase"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return TargetMyBaseKeyword
    End Function
#End Region

End Class
