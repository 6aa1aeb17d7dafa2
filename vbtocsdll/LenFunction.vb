''' <summary>
''' Matches Len applied to one string argument and converts it to the Length property of that
''' argument's converted expression, so Len(s) becomes s.Length. Any exception while matching makes
''' Match return False.
''' </summary>
Public Class LenFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("Len") Then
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
        Return Expression.ToTargetLanguage + ".Length"
    End Function

End Class
