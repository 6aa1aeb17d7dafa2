''' <summary>
''' Recognizes a call to Trim with exactly one argument whose first token is string-typed, and
''' converts it to that argument's converted text followed by a .Trim() call.
''' </summary>
Public Class TrimFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("Trim") Then Return False
            If NbrCallingArguments() <> 1 Then Return False
            ' Only the argument's first token is tested, so an argument whose first token is not
            ' string-typed is rejected.
            If Not CallingArgument(0).Token(0).IsStringType() Then Return False

            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return CallingArgument(0).ToTargetLanguage("") & ".Trim()"
    End Function
End Class
