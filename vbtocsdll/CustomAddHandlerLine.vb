''' <summary>
''' Represents the AddHandler section inside a custom event block and renders it as the C# add
''' accessor keyword.
''' </summary>
Public Class CustomAddHandlerLine
    Inherits CustomAddRemoveHandlerLine

    Protected Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Try
                If u.Parent Is Nothing Then Return False

                ' Matches only when an AddHandler token is present and the parent is a custom
                ' event line. A missing parent or any exception gives False.
                If u.Tokens.AnyTokenIs(GetType(AddHandlerToken)) AndAlso u.Parent.IsCustomEventLine Then Return True

                Return False
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "add"
    End Function

End Class
