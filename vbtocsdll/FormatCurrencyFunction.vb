''' <summary>
''' Recognizes a VB FormatCurrency call and renders it as a C# string.Format call with a currency
''' format item. It accepts one argument, or two when the second is a single integer token. Calls
''' with more arguments, a second argument of any other shape, or any exception during matching make
''' Match return False.
''' </summary>
Public Class FormatCurrencyFunction
    Inherits BuiltInStatement

    Public Sub New()
    End Sub

    Public Overrides Function Match(tc As TokenCollection, startPosition As Integer) As Boolean
        Try
            AllTokens = tc
            StartPos = startPosition
            If Not IsStatementNamed("FormatCurrency") Then
                Return False
            End If
            If NbrCallingArguments() > 2 Then
                Return False
            End If
            ' A second argument is accepted only as one integer token, because its text is placed
            ' inside the format string.
            If NbrCallingArguments() = 2 Then
                Dim cat As CallingArgumentTokenCollection
                cat = CallingArgument(1)
                If cat.ContentsCount <> 1 Then
                    Return False
                End If
                If cat.FirstLogicalToken.IsIntegerToken() = False Then
                    Return False
                End If
            End If
            ParseExpression()
            ParseEndingPos()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Example: FormatCurrency(x, 2) becomes string.Format("{0:C2}", x), and FormatCurrency(x)
        ' becomes string.Format("{0:C}", x).
        Dim output As String = "string.Format(""{0:C"
        If NbrCallingArguments = 2 Then
            output = output & CallingArgument(1).ToTargetLanguage
        End If
        output = output & "}"", " & CallingArgument(0).ToTargetLanguage() & ")"
        Return output
    End Function

End Class
