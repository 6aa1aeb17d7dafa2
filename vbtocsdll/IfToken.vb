'**********************************************************************
' IfToken
'**********************************************************************
Public NotInheritable Class IfToken
    Inherits KeywordToken

    Public Overrides Function IsIfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "If"
        End Get
    End Property

    ''' <summary>
    ''' VB output keeps the keyword If, while target output uses the lowercase C# keyword.
    ''' </summary>
    Public Overrides Function toTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "if"
    End Function

End Class
