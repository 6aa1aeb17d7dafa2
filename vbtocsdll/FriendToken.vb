' Token for the Friend visibility keyword. In the C# output it is always written as "internal",
' C#'s assembly-level visibility.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class FriendToken
    Inherits VisibilityToken

    Public Overrides Overloads Function GotoConvertToken() As Boolean
        Return True
    End Function

    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsFriendToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Friend"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "internal"
    End Function
End Class
