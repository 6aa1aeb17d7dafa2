' Maps the VB Narrowing modifier to C#'s "explicit" keyword, so a Narrowing CType operator becomes
' an explicit conversion operator.
Option Strict On
Option Explicit On
Public Class NarrowingToken
    Inherits ModifierToken

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "Narrowing"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "explicit"
    End Function

End Class
