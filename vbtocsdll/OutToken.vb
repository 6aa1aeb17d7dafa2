''' <summary>
''' Out as a generic variance marker, as in "Interface IFoo(Of Out T)"; C# spells it out.
''' </summary>
Public NotInheritable Class OutToken
    Inherits KeywordToken

    Public Overrides Function IsOutToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Out"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "out"
    End Function

End Class
