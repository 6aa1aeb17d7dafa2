''' <summary>
''' Token for the VB keyword Finally; it identifies itself as a Finally token and writes the C#
''' keyword finally in the converted output.
''' </summary>
Public NotInheritable Class FinallyToken
    Inherits KeywordToken

    Public Sub New()
    End Sub

    Public Overrides Function IsFinallyToken() As Boolean
        Return True
    End Function
  
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Finally"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "finally"
    End Function

End Class
