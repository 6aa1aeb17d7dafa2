' Recognises a call to IIf with exactly three arguments and rewrites it as a C# conditional
' expression. Match checks the name and the argument count before any parsing, and it reports any
' exception as no match. ToTargetLanguage then renders the three arguments as condition ? first :
' second, with the whole expression in parentheses.
Imports Microsoft.VisualBasic
Public Class IIFFunction
    Inherits BuiltInStatement


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The token collection and start position are stored before the name and count checks, and
    ''' parsing runs only once both checks pass.
    ''' </summary>
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("IIF") Then Return False
            If Not NbrCallingArguments = 3 Then Return False

            ParseExpression()
            ParseEndingPos()

            Return True
        Catch e As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Example: if the arguments render as x &gt; 0, 1 and 2 and none contains a parenthesis token,
    ''' the result is (x &gt; 0 ? 1 : 2). Any argument that contains a parenthesis token gets its
    ''' own parentheses.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim cond As String = Me.CallingArgument(0).ToTargetLanguage


        Dim s As String
        If CallingArgument(0).ContainsParenthesisToken() Then
            s = "(" & cond & ")"
        Else
            s = cond
        End If
        s &= " ? "
        Dim op1 As String = Me.CallingArgument(1).ToTargetLanguage
        ' An operand that renders as null, DBNull.Value or an Information.IsDBNull(...) call is
        ' passed through CastTo with object. The condition is never cast.
        If TypeCantBeDetermined(op1) Then
            op1 = CastTo(op1, "object")
        End If
        If CallingArgument(1).ContainsParenthesisToken() Then
            s &= "(" & op1 & ")"
        Else
            s &= op1
        End If
        s &= " : "
        Dim op2 As String = Me.CallingArgument(2).ToTargetLanguage
        If TypeCantBeDetermined(op2) Then
            op2 = CastTo(op2, "object")
        End If
        If CallingArgument(2).ContainsParenthesisToken() Then
            s &= "(" & op2 & ")"
        Else
            s &= op2
        End If
        Return "(" & s & ")"
    End Function
    Private Function TypeCantBeDetermined(ByVal s As String) As Boolean
        If s Like "Information.IsDBNull(*)" OrElse
                    s = "null" OrElse
                    s = "DBNull.Value" Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
