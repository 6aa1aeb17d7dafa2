''' <summary>
''' Keyword token for MustInherit, translated to the C# modifier abstract, which keeps a class from
''' being instantiated directly.
''' </summary>
Public NotInheritable Class MustInheritToken
    Inherits KeywordToken

#Region "Class Model Behavior"
    Public Overrides Function IsMustInheritToken() As Boolean
        Return True
    End Function
#End Region

#Region "Translation"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "MustInherit"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "abstract"
    End Function
#End Region

End Class
