''' <summary>
''' Token for the VB keyword False: it identifies itself as a false token, goes through token
''' conversion, and writes lowercase false in the converted output.
''' </summary>
Public NotInheritable Class FalseToken
    Inherits BooleanValueToken

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsFalseToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "false"
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "False"
        End Get
    End Property

End Class
