''' <summary>
''' Recognises a VB InStr call and rewrites it as a C# IndexOf expression. Match checks the name and
''' the argument count and records where the call ends. ToTargetLanguage picks a form from the first
''' argument's type and the argument count, and converts to VB's 1-based result by adding 1. It then
''' wraps the result in parentheses when neighbouring operators need it, or folds a following
''' integer addition or subtraction into the +1, extending EndingPos to swallow those tokens.
''' </summary>
Public Class InStrFunction
    Inherits BuiltInStatement

    Public Overrides Function Match(tc As TokenCollection, startPos As Integer) As Boolean
        Try
            Me.AllTokens = tc
            Me.StartPos = startPos
            If Not Me.IsStatementNamed("InStr") Then Return False
            ' InStr takes 2 to 4 arguments.
            If Me.NbrCallingArguments < 2 OrElse Me.NbrCallingArguments > 4 Then Return False
            Me.ParseExpression()
            Me.ParseEndingPos()
            Return True
        Catch ex As Exception
            ' Any failure while reading the call counts as no match, so the tokens are left for
            ' other handlers.
            Return False
        End Try
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim firstArgument As CallingArgumentTokenCollection = Me.CallingArgument(0)
        Dim typeName As String
        Dim style As Integer
        Dim result As String
        Dim prevToken As Token
        Dim nextToken As Token
        Dim needsParens As Boolean

        typeName = firstArgument.TypeToTargetType(False)
        ' Style 1 treats the first argument as the string searched. Style 2 treats the first
        ' argument as a start position, with the next two as the string and the value sought.
        ' Style 2 is chosen when a non-string first argument is an integer type and there are
        ' three or more arguments, or when there are four arguments.
        style = 1
        If typeName.ToUpper = "STRING" OrElse typeName.ToUpper = "SYSTEM.STRING" Then
            style = 1
        Else
            If Me.NbrCallingArguments > 2 AndAlso (typeName.ToUpper = "SYSTEM.INT32" OrElse typeName.ToUpper = "INT" OrElse typeName.ToUpper = "INT32" OrElse typeName.ToUpper = "SYSTEM.INT64" OrElse typeName.ToUpper = "LONG" OrElse typeName.ToUpper = "INT64" OrElse typeName.ToUpper = "SYSTEM.INT16" OrElse typeName.ToUpper = "SHORT" OrElse typeName.ToUpper = "INT16") Then
                style = 2
            ElseIf Me.NbrCallingArguments = 4 Then
                style = 2
            End If
        End If

        result = ""
        If style = 1 Then
            result = CallingArgumentAsTargetLanguageString(0) & ".IndexOf(" & CallingArgumentAsTargetLanguageString(1) & ") + 1"
        Else
            ' the first argument is the start position
            result = CallingArgumentAsTargetLanguageString(1) & ".IndexOf(" & CallingArgumentAsTargetLanguageString(2)
            ' A start of literal 1 needs no start index. An integer literal is lowered by one
            ' during conversion, so InStr(5, s, "a") becomes s.IndexOf("a", 4) + 1. Any other
            ' expression gets " - 1" written into the output.
            If Me.CallingArgument(0).ToTargetLanguage() = "1" Then
                result &= ") + 1"
            Else
                result &= ", "
                If Me.CallingArgument(0).ContentsCount = 1 AndAlso Me.CallingArgument(0).FirstToken.IsIntegerToken Then
                    Dim startIndex As Integer = CInt(DirectCast(Me.CallingArgument(0).FirstToken, IntegerToken).Value)
                    result = result & CStr(startIndex - 1) & ") + 1"
                Else
                    result = result & Me.CallingArgument(0).ToTargetLanguage() & " - 1) + 1"
                End If
            End If
        End If

        prevToken = Me.FirstToken().PrevLogicalToken()
        nextToken = Me.LastToken().NextLogicalToken()
        needsParens = False
        If prevToken IsNot Nothing Then
            ' Parentheses are added when the call sits next to an operator whose precedence value
            ' is below 6, or follows a minus, so the appended + 1 cannot regroup with surrounding
            ' terms.
            If prevToken.OperatorPrecedence < 6 OrElse prevToken.IsSubtractionToken Then needsParens = True
        End If
        If nextToken IsNot Nothing AndAlso nextToken.OperatorPrecedence < 6 Then needsParens = True

        If needsParens Then
            result = "(" & result & ")"
            Return result
        End If

        ' fold a following integer addition or subtraction into the trailing + 1, unless an
        ' operator that binds tighter follows the integer
        If nextToken IsNot Nothing Then
            If nextToken.IsAdditionToken OrElse nextToken.IsSubtractionToken Then
                Dim valueToken As Token = nextToken.NextLogicalToken()
                Dim afterToken As Token = Nothing
                If valueToken IsNot Nothing Then afterToken = valueToken.NextLogicalToken()
                If valueToken IsNot Nothing AndAlso valueToken.IsInteger AndAlso (afterToken Is Nothing OrElse afterToken.OperatorPrecedence >= nextToken.OperatorPrecedence) Then
                    Dim offset As Integer = CInt(DirectCast(valueToken, IntegerToken).Value)
                    If nextToken.IsSubtractionToken Then offset *= -1
                    offset += 1
                    ' Cuts the trailing " + 1" (four characters) and writes the combined offset
                    ' instead. For example, InStr(s, "a") - 3 gives an offset of -3 + 1 = -2,
                    ' producing s.IndexOf("a") - 2, while + 2 yields + 3.
                    result = Left(result, result.Length - 4)
                    If offset < 0 Then
                        result = result & " - " & CStr(Math.Abs(offset))
                    Else
                        result = result & " + " & CStr(Math.Abs(offset))
                    End If
                    ' Moves the end past the operator and the integer so they are not emitted a
                    ' second time.
                    Me.EndingPos += 2
                    Return result
                End If
            End If
        End If
        Return result
    End Function

End Class
