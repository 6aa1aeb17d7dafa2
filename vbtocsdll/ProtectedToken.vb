''' <summary>
''' Keyword token for the Protected visibility modifier, written in C# as lowercase "protected";
''' GotoConvertToken returns True.
''' </summary>
Public NotInheritable Class ProtectedToken
    Inherits VisibilityToken

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsProtectedToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Protected"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "protected"
    End Function

End Class
