''' <summary>
''' Shadows keyword token, treated as a member modifier and converted to C#'s new modifier, which is
''' how C# hides an inherited member.
''' </summary>
Public NotInheritable Class ShadowsToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsShadowsToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shadows"
        End Get
    End Property

    Public Overrides Function IsModifierToken() As Boolean
        Return True
    End Function

	Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") as String
		Return "new"
	End Function
	
End Class
