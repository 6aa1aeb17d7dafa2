''' <summary>
''' Recognizes an LBound call and replaces it with the constant 0. Match stores the tokens and start
''' position first, because the name and argument checks read them. It treats any exception raised
''' while checking or parsing as no match.
''' </summary>
Public Class LBoundFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("LBound") Then
                Return False
            End If
            If NbrCallingArguments() = 2 Then
                ' A dimension argument is accepted only when it converts to the text "1", so
                ' LBound(a, 2) is rejected here.
                If CallingArgument(1).ToTargetLanguage() = "1" Then
                    'ok
                Else
                    Return False
                End If
            ElseIf NbrCallingArguments() = 1 Then
                'ok
            Else
                Return False
            End If

            ParseExpression() 'array name
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Return "0"
    End Function

End Class
