''' <summary>
''' Represents the VB Shared modifier keyword: it identifies itself as a Shared token, reports
''' "Shared" as its keyword text and converts to C# static.
''' </summary>
Public NotInheritable Class SharedToken
    Inherits ModifierToken

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overridden to return True unconditionally for this modifier, whatever the base class
    ''' answers.
    ''' </summary>
    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsSharedToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Shared"
        End Get
    End Property

    ''' <summary>
    ''' Shared always maps to the C# static modifier.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Return "static"

    End Function

End Class
