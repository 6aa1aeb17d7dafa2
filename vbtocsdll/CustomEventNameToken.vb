''' <summary>
''' Name token for a custom event, differing from other aggregate name tokens in how it renders the
''' event handler type.
''' </summary>
Public Class CustomEventNameToken
    Inherits AggregateNameToken

    Public Sub New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsCustomEventNameToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal InAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, InAttribute, pos)
    End Sub

    Public Overrides Function TargetLanguageEventHandler(ByVal delegateTokens As DelegateTokenCollection, Optional ByVal qualifier As String = "", Optional ByVal simplifyEventHandler As Boolean = True) As String
        Try
            ' Renders the delegate tokens directly with the qualifier and ignores
            ' simplifyEventHandler.
            Return delegateTokens.ToTargetLanguage(qualifier)
        Catch ex As Exception
            ' On failure the exception is reported against the project and an empty string is
            ' returned.
            HandleException(Project, ex)
            Return ""
        End Try
    End Function

End Class
