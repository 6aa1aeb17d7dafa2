''' <summary>
''' Recognizes UCase with one string argument and converts it to the parsed expression followed by
''' .ToUpper().
''' </summary>
Public Class UCaseFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("UCase") Then Return False
            If Not HasOneStringArgument() Then Return False

            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Built from Expression as filled by ParseExpression during Match, not from the calling
        ' argument.
        Return Expression.ToTargetLanguage() & ".ToUpper()"
    End Function
End Class
