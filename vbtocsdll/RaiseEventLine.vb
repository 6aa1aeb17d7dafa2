''' <summary>
''' Represents a VB RaiseEvent statement and turns it into a C# event invocation. The shared Match
''' property decides which undefined lines become this class. Parse takes the event name and the
''' optional parenthesised argument range from the tokens. ToTargetLanguage builds the call text,
''' and the member name it calls depends on how the event's definition was converted. An event line
''' converted as an event supplies its implemented name. On newer project versions a custom event is
''' called through a generated "_RaiseEvent" method. Otherwise the name gets an "Event" suffix and a
''' null check.
''' </summary>
Public NotInheritable Class RaiseEventLine
    Inherits NonAggregateLogicalLine

#Region "Constructors"
    Public Sub New()

    End Sub

    Public Overrides Function IsRaiseEventLine() As Boolean
        Return True
    End Function

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
#End Region

#Region "Properties"
    Public Property Arguments As ArgumentCollection
    Public Property EventName As IdentifierReferenceToken
#End Region

#Region "Methods"
    Public Shared ReadOnly Property [Match](u As UndefinedLine) As Boolean
        Get
            ' A line with no parent or no tokens cannot be a RaiseEvent statement, so it is
            ' rejected before its first token is read.
            If u.Parent Is Nothing OrElse u.Tokens Is Nothing Then
                Return False
            End If
            ' A RaiseEvent inside a custom event declaration belongs to that block, so only lines
            ' whose parent is not a custom event line match.
            If u.FirstLogicalToken.IsRaiseEventToken() AndAlso Not u.Parent.IsCustomEventLine Then
                Return True
            End If

            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' A lone RaiseEvent keyword with no event name fails parsing.
        If Me.LogicalTokenCount < 2 Then Return False

        EventName = New IdentifierReferenceToken(Me.SecondLogicalToken())
        Arguments = Nothing

        ' With no left parenthesis the event is raised without arguments, which still parses
        ' successfully with Arguments left Nothing.
        Dim leftParenIdx As Integer = IndexOfFirstTokenType(GetType(LeftParenToken), 0)
        If leftParenIdx = -1 Then Return True

        ' The last right parenthesis is used so that nested parentheses stay inside the range:
        ' "RaiseEvent E ( a ( 1 ) )" gives left index 2 and right index 7, so the arguments span
        ' tokens 3 to 6.
        Dim rightParenIdx As Integer = IndexOfLastTokenType(GetType(RightParenToken))
        If rightParenIdx = -1 Then Return False
        ' Adjacent parentheses "()" mean an empty argument list, so Arguments stays Nothing.
        If leftParenIdx = rightParenIdx - 1 Then Return True

        Arguments = New ArgumentCollection(Me.Tokens, leftParenIdx + 1, rightParenIdx - 1)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = ""
        If Not IsNothing(Arguments) Then
            s = Arguments.ToTargetLanguage()
        End If

        ' The argument text comes from the calling arguments attached to the event name reference,
        ' matched against that name's definition.
        s = CallingArgumentsToTargetLanguage(EventName.CallingArguments, EventName.Definition, Me)

        ' This is the default C# member name: the converted event name followed by "Event".
        Dim eventStr As String = EventName.ToTargetLanguage() & "Event"

        ' if the event handler was converted into the event handler with the same name
        If (Not EventName.Definition Is Nothing AndAlso EventName.Definition.IsTokenDefinition) Then
            Dim t As Token = CType(EventName.Definition, Token)
            If t.IsEventNameToken Then
                Dim el As LogicalLine = t.LogicalLine
                If Not el Is Nothing AndAlso el.IsEventLine Then
                    If CType(el, EventLine).ConvertAsEvent Then
                        eventStr = CType(el, EventLine).ImplementedName
                    End If
                End If
            End If
        End If

        ' The custom-event branch returns at once and emits no null check, because it calls the
        ' generated method rather than a delegate field.
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2005OrGreater Then
            If (Not EventName.Definition Is Nothing AndAlso EventName.Definition.IsTokenDefinition) Then
                Dim t As Token = CType(EventName.Definition, Token)
                If t.IsCustomEventNameToken Then
                    ' calling an event handler
                    eventStr = CType(t, CustomEventNameToken).Name(0, -1) & "_RaiseEvent"
                    Return eventStr & "(" & s & ");"
                End If
            End If
        End If

        Dim ret As String = ""
        ' If the parent line's text already contains the member name, no null check is emitted.
        ' When there is no parent, the check is always added.
        If Parent Is Nothing OrElse InStr(Parent.Text, eventStr) <= 0 Then
            ' not in event handler, define check if null
            ret = "if (" & eventStr & " != null)" & vbNewLine
        End If
        Return ret & eventStr & "(" & s & ");"
    End Function
#End Region
End Class
