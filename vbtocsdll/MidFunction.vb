' Recognizes a Mid call with two or three arguments on a string-typed operand and renders it as a
' Substring call. The rendering converts VB's one-based start position to the zero-based index
' Substring expects.
Option Explicit On 
Option Strict On
Public Class MidFunction
    Inherits BuiltInStatement


    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Try

            Me.AllTokens = tc
            Me.StartPos = startPos

            If Me.IsStatementNamed("Mid") = False Then
                Return False
            End If

            ' The length argument is optional; And does not short-circuit, so NbrCallingArguments
            ' is evaluated twice.
            If Me.NbrCallingArguments() <> 2 And Me.NbrCallingArguments() <> 3 Then
                Return False
            End If

            If Me.CallingArgument(0).Token(0).IsStringType() = False Then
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
        Dim arg As CallingArgumentTokenCollection
        arg = CallingArgument(0)
        Dim s As String = arg.ToTargetLanguage()
        ' The operand is wrapped in parentheses when it reports needing them for a cast, so that
        ' .Substring applies to the whole expression.
        If arg.NeedsParenthesisToCast() Then
            s = "(" & s & ")"
        End If
        ToTargetLanguage = s & ".Substring("
        arg = CallingArgument(1)
        ' An integer-literal start is adjusted during translation, so Mid(s, 3, 2) becomes
        ' s.Substring(2, 2); any other start expression gets " - 1" appended in the output.
        If arg.IsIntegerLiteral() Then
            ToTargetLanguage = ToTargetLanguage & CStr(arg.IntegerValue() - 1)
        Else
            ToTargetLanguage = ToTargetLanguage & arg.ToTargetLanguage() & " - 1"
        End If
        ' Without a length, Substring runs to the end of the string, which matches two-argument
        ' Mid.
        If Me.NbrCallingArguments() = 3 Then
            ToTargetLanguage = ToTargetLanguage & ", " & CallingArgument(2).ToTargetLanguage()
        End If
        ToTargetLanguage = ToTargetLanguage & ")"
    End Function

End Class
