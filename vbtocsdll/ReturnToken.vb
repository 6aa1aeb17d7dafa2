''' <summary>
''' Keyword token for Return. Whatever its source casing, it is written in C# as lowercase "return".
''' </summary>
Public NotInheritable Class ReturnToken
    Inherits KeywordToken

#Region "Methods"
    Public Overrides Function IsReturnToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "return"
    End Function
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Return"
        End Get
    End Property
#End Region
End Class
