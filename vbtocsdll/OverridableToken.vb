''' <summary>
''' Keyword token for VB Overridable. Its output is whatever TargetOverridableKeyword supplies, so
''' the target keyword is chosen outside this class.
''' </summary>
Public NotInheritable Class OverridableToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOverridableToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Overridable"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetOverridableKeyword
    End Function
End Class
