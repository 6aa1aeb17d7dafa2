''' <summary>
''' Recognizes a one-argument RTrim call whose argument starts with a string-typed token, and
''' converts it to that argument's converted text followed by .TrimEnd(), so RTrim(s) becomes
''' s.TrimEnd().
''' </summary>
Public Class RTrimFunction
    Inherits BuiltInStatement

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overloads Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        ' Any exception raised while checking or parsing the tokens makes Match report no match
        ' instead of passing the exception on.
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("RTrim") Then Return False
            If NbrCallingArguments <> 1 Then Return False
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Overloads Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return CallingArgument(0).ToTargetLanguage & ".TrimEnd()"
    End Function
End Class
