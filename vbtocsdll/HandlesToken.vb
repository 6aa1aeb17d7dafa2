''' <summary>
''' Keyword token for Handles that reports itself through IsHandlesToken and converts to an empty
''' string, so the keyword leaves no text in the output.
''' </summary>
Public NotInheritable Class HandlesToken
    Inherits KeywordToken
    Public Overrides Function IsHandlesToken() As Boolean
        Return True
    End Function
    Public Sub New()
    End Sub
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Handles"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "" 'no equivalent in C#
    End Function
End Class
