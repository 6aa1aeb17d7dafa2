''' <summary>
''' Converts UBound(arr) or UBound(arr, 1) to the array's Length minus one. Any other dimension
''' argument is rejected, so only the first dimension is translated.
''' </summary>
Public Class UBoundFunction
    Inherits BuiltInStatement
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPosition As Integer) As Boolean

        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("UBound") Then Return False
            If NbrCallingArguments() = 2 Then
                ' The rank argument must convert to exactly the text 1; an expression that equals
                ' 1 but is written another way fails.
                If CallingArgument(1).ToTargetLanguage() <> "1" Then Return False
            Else
                If NbrCallingArguments() <> 1 Then Return False
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "(" & CallingArgument(0).ToTargetLanguage & ".Length - 1)"
    End Function
End Class
