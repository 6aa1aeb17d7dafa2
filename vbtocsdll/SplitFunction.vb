''' <summary>
''' Recognizes a two-argument Split call and rewrites it as a C# .Split call. In such a call the
''' first argument starts with a string-typed token, and the second starts with a string-typed token
''' or vbCrLf. Match stores the token collection and start position, then parses the expression and
''' its ending position, and ToTargetLanguage reads that stored state. An exception during matching
''' makes the result no match.
''' </summary>
Public Class SplitFunction : Inherits BuiltInStatement

    Public Sub New() : End Sub
    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            Me.AllTokens = tc
            Me.StartPos = startPos

            If Not IsStatementNamed("Split") Then Return False

            ' Split calls with one or three arguments are not handled by this statement.
            If NbrCallingArguments() <> 2 Then Return False
            If Not CallingArgument(0).Token(0).IsStringType Then Return False
            If Not CallingArgument(1).Token(0).IsStringType AndAlso Not CallingArgument(1).Token(0).IsVbCrLfToken Then Return False

            ParseExpression()

            ParseEndingPos()

            Return True
        Catch e As Exception
        End Try
        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

        Dim delim As CallingArgumentTokenCollection = CallingArgument(1)
        Dim cnstChar As String = ""

        FirstToken.ChangeSecondParenthesisToBrackets()

        If delim.ContentsCount = 1 AndAlso delim.Token(0).IsStringToken Then
            Dim stk As StringToken = delim.Token(0)
            ' A one-character literal becomes a C# char literal. A quote or backslash must be
            ' escaped, so "," gives ',' and "\" gives '\\'.
            If stk.Value.Length = 1 Then
                Select Case stk.Value
                    Case "'", "\"
                        cnstChar = "'\" & stk.Value & "'"
                    Case Else
                        cnstChar = "'" & stk.Value & "'"
                End Select
            ElseIf stk.Value.Length = 2 AndAlso stk.Value = """""" Then
                cnstChar = "'""'"
            End If
        ElseIf delim.ContentsCount = 1 AndAlso delim.Token(0).IsVbCrLfToken Then
            ' vbCrLf becomes the two-character string "\r\n", so the split happens on the whole pair.
            cnstChar = "new string[] { ""\r\n"" }, System.StringSplitOptions.None"
        End If

        If cnstChar = "" Then
            ' Any other delimiter is converted and used as a whole string.
            cnstChar = "new string[] { " & delim.ToTargetLanguage & " }, System.StringSplitOptions.None"
        End If

        Dim newStr As String = CallingArgument(0).ToTargetLanguage

        ' if is expression, parenthesize -- left to right order requires it
        If CallingArgument(0).ContentsCount > 1 Then newStr = "(" & newStr & ")"

        ' For Split(s, ","), where s is one token, the result is the converted s followed by
        ' .Split(',').
        Return newStr & ".Split(" & cnstChar & ")"


    End Function
End Class
