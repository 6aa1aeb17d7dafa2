''' <summary>
''' Matches VB Replace calls that have exactly three arguments and whose first argument starts with
''' a string-typed token. They are rewritten as the C# string Replace method called on the first
''' argument.
''' </summary>
Public Class ReplaceFunction
    Inherits BuiltInStatement

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "Methods"
    Public Overrides Function [Match](tc As TokenCollection, startPosition As Integer) As Boolean
        ' AllTokens and StartPos are set first because IsStatementNamed and the argument helpers
        ' read them. Any error while inspecting the call means no match.
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not Me.IsStatementNamed("Replace") Then Return False
            If NbrCallingArguments() <> 3 Then Return False ' exactly 3 arguments
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s2 As String = CallingArgument(1).ToTargetLanguage
        Dim s3 As String = CallingArgument(2).ToTargetLanguage
        ' If the search text was converted to a single-quoted char literal and the replacement is
        ' the empty string literal, the search is rewritten as a double-quoted string. This is
        ' because C# string.Replace has no overload pairing a char with a string; for example, 'a'
        ' becomes "a".
        If CStr(s2(0)) = "'" AndAlso CStr(s2(s2.Length - 1)) = "'" AndAlso s3 = """""" Then
            s2 = """" & Mid(s2, 2, s2.Length - 2) & """"
        End If

        Return CallingArgument(0).ToTargetLanguage() & ".Replace(" & s2 & ", " & s3 & ")"
    End Function
#End Region
End Class
