' Keyword token for the Assembly: target of a VB attribute, matched by that text and written as
' the C# target assembly:.
Option Strict On
Option Explicit On
Public NotInheritable Class AssemblyAttributeToken
    Inherits KeywordToken

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Assembly:"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "assembly:"
    End Function

    Public Overrides Function IsAssemblyAttributeToken() As Boolean
        Return True
    End Function
End Class
