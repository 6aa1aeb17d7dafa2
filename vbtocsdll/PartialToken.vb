''' <summary>
''' Modifier token for the Partial keyword: it reports its source keyword capitalized, writes the
''' lowercase target form, identifies itself through the partial-token test and returns true from
''' GotoConvertToken.
''' </summary>
Public NotInheritable Class PartialToken
    Inherits ModifierToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Partial"
        End Get
    End Property

    ''' <summary>
    ''' Partial maps directly to the C# partial modifier keyword.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "partial"
    End Function

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsPartialToken() As Boolean
        Return True
    End Function
End Class
