''' <summary>
''' Modifier token for WithEvents that emits nothing in C#. It returns True from GotoConvertToken
''' and IsWithEventsToken.
''' </summary>
Public NotInheritable Class WithEventsToken
    Inherits ModifierToken

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsWithEventsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "WithEvents"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

End Class
