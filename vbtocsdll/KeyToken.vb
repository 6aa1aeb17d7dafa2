''' <summary>
''' Represents VB's Key keyword and renders it as an empty string, so it drops out of the C# text.
''' </summary>
Public Class KeyToken
    Inherits KeywordToken
    Public Sub New()
    End Sub
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Key"
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return ""
    End Function
End Class
