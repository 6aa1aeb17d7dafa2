''' <summary>
''' Keyword token for Default: it answers true to IsDefaultToken and emits no text in the target
''' language, so the keyword is left out of the C# output.
''' </summary>
Public NotInheritable Class DefaultToken
    Inherits KeywordToken
#Region "Public Properties"
    Public Overrides Function IsDefaultToken() As Boolean
        Return True
    End Function
#End Region
#Region "Public Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Default"
        End Get
    End Property
#End Region
#Region "Public Methods"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
#End Region
End Class
