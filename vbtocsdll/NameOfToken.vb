''' <summary>
''' Represents VB's NameOf built-in function, renders it as C# nameof, and answers True to
''' IsNameOfToken.
''' </summary>
Public Class NameOfToken
    Inherits BuiltInFunctionToken
    Public Sub New()
    End Sub
    Public Overrides Function IsNameOfToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "NameOf"

        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "nameof"
    End Function
End Class
