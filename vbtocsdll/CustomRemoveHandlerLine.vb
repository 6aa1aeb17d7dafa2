''' <summary>
''' Represents the RemoveHandler accessor of a Custom Event and renders it as the C# "remove"
''' accessor keyword. A line matches when it holds a RemoveHandler token and its parent is a custom
''' event; exceptions during matching are reported and count as no match.
''' </summary>
Public Class CustomRemoveHandlerLine
    Inherits CustomAddRemoveHandlerLine

    Protected Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Try
                If u.Parent Is Nothing Then Return False
                If u.Tokens.AnyTokenIs(GetType(RemoveHandlerToken)) AndAlso u.Parent.IsCustomEventLine() Then Return True
                Return False
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "remove"
    End Function

End Class
