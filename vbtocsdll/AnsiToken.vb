''' <summary>
''' Keyword token for the Ansi charset modifier, recognised through IsAnsiToken and its Keyword
''' text.
''' </summary>
Public NotInheritable Class AnsiToken
    Inherits CharsetModifierToken

    Public Sub New()
    End Sub ' New

    Public Overrides Function IsAnsiToken() As Boolean
        Return True
    End Function ' IsAnsiToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Ansi"
        End Get
    End Property

End Class
