Option Explicit On 
Option Strict On

''' <summary>
''' Keyword token for Me.
''' </summary>
Public NotInheritable Class MeToken
    Inherits KeywordToken


    '* Returns true if this is a Me token 
    Public Overrides Function IsMeToken() As Boolean

        Return True

    End Function


    '* Returns the keywords that this token handles 
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Me"
        End Get
    End Property

    '* Returns a string converting this token to its C# equivalent 
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Emits TargetMeKeyword rather than a literal, so the C# keyword is not hard-coded in this
        ' class.
        Return TargetMeKeyword
    End Function

End Class
