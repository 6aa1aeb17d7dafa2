''' <summary>
''' Type-conversion token for TryCast that identifies itself as such and emits an empty string for
''' the keyword.
''' </summary>
Public NotInheritable Class TryCastToken
    Inherits TypeConversionToken

    Public Overrides Function IsTryCastToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "TryCast"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ""
    End Function
End Class
