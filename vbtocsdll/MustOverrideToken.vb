''' <summary>
''' Keyword token for MustOverride, also translated to abstract, the C# modifier for a member that
''' has no body and must be overridden.
''' </summary>
Public NotInheritable Class MustOverrideToken
    Inherits KeywordToken
#Region "Class Model Behavior"
    Public Overrides Function IsMustOverrideToken() As Boolean
        Return True
    End Function
#End Region

#Region "Translation"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "MustOverride"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "abstract"
    End Function
#End Region

End Class
