''' <summary>
''' Keyword token for VB ParamArray. Its converted text is taken from TargetParamArrayKeyword rather
''' than fixed in this class.
''' </summary>
Public NotInheritable Class ParamArrayToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsParamArrayToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "ParamArray"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetParamArrayKeyword
    End Function
End Class
