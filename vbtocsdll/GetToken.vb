Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class GetToken
    Inherits KeywordToken


    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Always True, so a line's tokens can be tested for the Get accessor keyword.
    ''' </summary>
    Public Overrides Function IsGetToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            ' The VB spelling, capitalised; the C# text comes from ToTargetLanguage instead.
            Return "Get"
        End Get
    End Property

    ''' <summary>
    ''' The VB accessor keyword maps to C# lower-case get.
    ''' </summary>
    Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' The qualifier is ignored, so the output is "get" for any argument.
        Return "get"
    End Function

End Class
