''' <summary>
''' Represents a RaiseEvent section inside a Custom Event block and emits it as a separate C#
''' method, because the C# output cannot keep it inside the event. Match recognises the line, Parse
''' collects its argument list, and ToTargetLanguage builds the method header from the parent
''' event's modifiers and name.
''' </summary>
Public Class CustomRaiseEventLine
    Inherits CustomEventSectionLine

    Public Arguments As ArgumentDefinitionCollection

    Protected Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCustomRaiseEventLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Accepts the line only when it holds a RaiseEvent token and its parent is a custom event
    ''' line. Any exception while inspecting the tokens is reported and treated as no match.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            Try
                If u.Parent Is Nothing Then Return False
                If u.Tokens.AnyTokenIs(GetType(RaiseEventToken)) AndAlso u.Parent.IsCustomEventLine() Then Return True
                Return False
            Catch ex As Exception
                HandleException(ex)
                Return False
            End Try
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' The arguments run from the third logical token to the one before the last. For
        ' "RaiseEvent ( ByVal x As Integer )" that skips the keyword and both parentheses.
        Arguments = New ArgumentDefinitionCollection(Me, ThirdLogicalToken().LogicalLineIndex, LastLogicalToken().LogicalLineIndex - 1)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' The cast relies on Match having accepted the line, so the parent is a CustomEventLine.
        ' For an event named Changed, the header after the note becomes "<modifiers> void
        ' Changed_RaiseEvent(<args>)".
        Dim cel As CustomEventLine = CType(Parent, CustomEventLine)
        Dim s As String = vbCrLf & "// LorneRex Note: Custom RaiseEvent moved outside of custom event, as this is not supported in C#." & vbCrLf
        s = s & cel.Modifiers.ToTargetLanguage & " void " & cel.Name.ToTargetLanguage & "_RaiseEvent(" & Arguments.ToTargetLanguage & ")"
        Return s
    End Function

End Class
