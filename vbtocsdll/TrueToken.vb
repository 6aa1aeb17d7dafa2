''' <summary>
''' Keyword token for the VB literal True. It reports itself as a true value that goes through token
''' conversion, and it emits the C# literal in lowercase.
''' </summary>
Public NotInheritable Class TrueToken
    Inherits BooleanValueToken

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsTrueToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "True"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "true"
    End Function
End Class
