''' <summary>
''' Keyword token for the VB "Custom" modifier; it only flags itself for type checks and writes no
''' text to the C# output.
''' </summary>
Public NotInheritable Class CustomToken
    Inherits ModifierToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Custom"
        End Get
    End Property

    Public Overrides Function IsCustomToken() As Boolean
        Return True
    End Function
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        'do nothing here.
        Return ""
    End Function
End Class
