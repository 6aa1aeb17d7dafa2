' Token range for a boolean condition, translated through BooleanTypeToTargetLanguage.
Option Explicit On 
Option Strict On
Public Class LogicalTokenCollection
    Inherits StatementTokenCollection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub


    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Try
            Return BooleanTypeToTargetLanguage()
        Catch ex As Exception
            ' If the boolean translation throws, the exception goes to HandleException and the
            ' base class's plain translation is returned instead.
            HandleException(ex)
            Return MyBase.ToTargetLanguage()
        End Try
    End Function

End Class
