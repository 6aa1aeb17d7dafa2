''' <summary>
''' Keyword token for VB Overrides. Its output comes from TargetOverridesKeyword, so the target
''' keyword is decided outside this class.
''' </summary>
Public NotInheritable Class OverridesToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsOverridesToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Overrides"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return TargetOverridesKeyword
    End Function
End Class
