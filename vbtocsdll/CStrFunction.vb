''' <summary>
''' Recognises a CStr call with exactly one argument and emits its C# form. Match stores the tokens
''' and start position before checking the name and argument, and any exception while parsing means
''' no match. ToTargetLanguage passes the expression through when the argument is already a string
''' or renders as null, and otherwise wraps it in System.Convert.ToString.
''' </summary>
Public Class CStrFunction
    Inherits BuiltInStatement
#Region "Public Methods"
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try
            AllTokens = tc
            Me.StartPos = startPos
            If Not IsStatementNamed("CStr") Then Return False
            If Not HasOneArgument() Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch e As Exception
            'hit a token so it is not the CStr function
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim exp As String = Expression.ToTargetLanguage()
        If HasOneStringArgument() OrElse exp = "null" Then
            ToTargetLanguage = exp
        Else
            ToTargetLanguage = "System.Convert.ToString(" & exp & ")"
        End If
    End Function
#End Region
End Class
