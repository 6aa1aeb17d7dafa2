''' <summary>
''' Modifier token that maps the VB Widening keyword to the C# implicit keyword.
''' </summary>
Public Class WideningToken
    Inherits ModifierToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Widening"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "implicit"
    End Function
End Class
