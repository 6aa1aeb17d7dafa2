' Recognizes an LTrim call with exactly one argument whose first token is string-typed, and
' renders it as the translated argument followed by .TrimStart(). Match has to succeed first,
' because ToTargetLanguage reads the calling argument that Match parsed.
Option Explicit On 
Option Strict On
Public Class LTrimFunction
    Inherits BuiltInStatement


    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try

            Me.AllTokens = tc
            Me.StartPos = startPos

            If Me.IsStatementNamed("LTrim") = False Then
                Return False
            End If

            If Me.NbrCallingArguments() <> 1 Then
                Return False
            End If

            If Me.CallingArgument(0).Token(0).IsStringType() = False Then
                Return False
            End If

            ParseExpression()

            ParseEndingPos()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return CallingArgument(0).ToTargetLanguage() & ".TrimStart()"
    End Function

End Class
