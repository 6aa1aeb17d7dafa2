''' <summary>
''' Matches LCase applied to a single string argument and turns it into a ToLower call on that
''' argument's converted expression, so LCase(s) becomes s.ToLower(); any exception during matching
''' makes Match return False.
''' </summary>
Public Class LCaseFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("LCase") Then
                Return False
            End If
            If Not HasOneStringArgument() Then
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
        Return Expression.ToTargetLanguage + ".ToLower()"
    End Function

End Class
