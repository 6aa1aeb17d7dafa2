''' <summary>
''' AddHandler line. It converts to a C# "+=" subscription.
''' </summary>
Public NotInheritable Class AddHandlerLine
    Inherits EventHandlerLine

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsAddHandlerLine() As Boolean
        Return True
    End Function

#End Region

#Region "Methods"
    ''' <summary>
    ''' Matches AddHandler lines outside custom events. Any exception is reported and treated as
    ''' no match.
    ''' </summary>
    Public Shared ReadOnly Property [Match](u As UndefinedLine) As Boolean
        Get
            Try
                If u.Parent Is Nothing Then Return False
                If u.FirstLogicalToken.IsAddHandlerToken() AndAlso Not u.Parent.IsCustomEventLine Then
                    Return True
                Else
                    Return False
                End If
            Catch e As Exception
                HandleException(e)
                Return False
            End Try
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s1 As String = EventNameTokens.ToTargetLanguage()
        Dim s2 As String = TargetLanguageEventHandler()
        ' Produces "event += handler;".
        Return s1 & " += " & s2 & ";"
    End Function
#End Region
End Class
