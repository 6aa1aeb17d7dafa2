''' <summary>
''' TypeOf writes nothing itself; TypeOfStatement writes the whole test.
''' </summary>
Public NotInheritable Class TypeOfToken
    Inherits KeywordToken

    Public Overrides Function IsTypeOfToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "TypeOf"
        End Get
    End Property

    ''' <summary>
    ''' The qualifier is ignored, so the keyword adds no text to the output in any context.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function

    ''' <summary>
    ''' Every TypeOf token reports the same fixed precedence, whatever expression follows it.
    ''' </summary>
    Public Overrides Function OperatorPrecedence() As Integer
        Return 9
    End Function
End Class
