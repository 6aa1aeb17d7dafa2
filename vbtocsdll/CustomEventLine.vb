''' <summary>
''' Represents the header line of a Visual Basic Custom Event block. It joins the named aggregate
''' line handling through overrides that build its modifier collection and its CustomEventNameToken,
''' and it names EventToken as the identifying token. It renders as a C# event declaration.
''' </summary>
Public Class CustomEventLine
    Inherits NamedAggregrateLogicalLine

    Protected Sub New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCustomEventLine() As Boolean
        Return True
    End Function

    Protected Overrides Function CreateModifierCollection(ByVal tokens As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer) As ModifierTokenCollection
        Return New ModifierTokenCollection(tokens, startIndex, endIndex)
    End Function

    Protected Overrides Function CreateNameToken(ByVal t As Token) As AggregateNameToken
        Return New CustomEventNameToken(t)
    End Function

    Protected Overrides ReadOnly Property IdentifyingTokenType() As System.Type
        Get
            Return GetType(EventToken)
        End Get
    End Property

    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Try
                ' Needs both an Event token and a Custom token, in any position; an exception is
                ' reported and gives False.
                If Not u.Tokens.AnyTokenIs(GetType(EventToken)) Then
                    Return False
                End If

                If Not u.Tokens.AnyTokenIs(GetType(CustomToken)) Then
                    Return False
                End If

                Return True
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Emits modifiers, the event keyword, the type and the name, such as "public event
        ' EventHandler Changed"; no parameter list is written.
        Return Modifiers.ToTargetLanguage("") & " event " & Type.ToTargetLanguage("") & " " & Name.ToTargetLanguage("")
    End Function

End Class
