''' <summary>
''' Converts a VB Join call with one or two arguments into string.Join, with the separator placed
''' first.
''' </summary>
Public Class JoinFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            If String.Compare(tc(startPos).Value, "Join", True) <> 0 Then Return False
            Me.AllTokens = tc
            Me.StartPos = startPos
            ' join takes 1 or 2 arguments. 
            If Me.NbrCallingArguments <> 2 AndAlso Me.NbrCallingArguments <> 1 Then Return False
            ' A second argument must start with a string token or a vbCrLf token. Any other
            ' separator leaves the call unmatched.
            If Me.NbrCallingArguments = 2 AndAlso (Not Me.CallingArgument(1).FirstToken.IsStringType AndAlso Not Me.CallingArgument(1).FirstToken.IsVbCrLfToken) Then Return False
            Me.ParseExpression()
            Me.ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim separator As String
        If Me.NbrCallingArguments = 1 Then
            ' Without a separator argument, Join uses a single space, so Join(arr) becomes
            ' string.Join(" ", arr).
            separator = """ """
        Else
            separator = Me.CallingArgument(1).ToTargetLanguage()
        End If
        Return "string.Join(" & separator & ", " & Me.CallingArgument(0).ToTargetLanguage() & ")"
    End Function

End Class
