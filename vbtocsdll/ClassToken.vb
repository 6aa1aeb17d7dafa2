''' <summary>
''' Keyword token for Class, written out as the C# keyword class.
''' </summary>
Public NotInheritable Class ClassToken
Inherits KeywordToken

    Public Overrides Function IsClassToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Class"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "class"

    End Function

End Class
