' Converts the parenthesised bounds that follow a VB array variable name into C# bracket text.
' ToTargetLanguage keeps only the shape, as rank specifiers like [,] or [][] for the declared
' type. InitialValueArrayDefinition keeps the sizes, turning VB upper bounds into C# lengths
' through AddOneToDef. ShouldGenerateInitialValue tells whether any bound is present, and so
' whether sizes are worth writing.
Option Explicit On
Option Strict On
Imports System.Text

Public NotInheritable Class ArrayDefinitionTokenCollection
    Inherits TokenCollection


    Public Sub New()
    End Sub


    Public Sub New(ByVal tokenCollection As TokenCollection, ByVal startIndex As Integer, ByVal endIndex As Integer)
        MyBase.New(tokenCollection, startIndex, endIndex)
    End Sub

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim ans As StringBuilder = New StringBuilder
        Dim BracketDepth As Integer = 0
        Dim OtherDepth As Integer = 0
        Dim Token As Token
        Dim ts As String
        For i As Integer = 0 To ContentsCount() - 1
            Token = Me.Token(i)
            ' A 0 followed by To is a lower bound; i is moved past the To token as well, and the
            ' upper bound after it is dropped below like any other operand.
            If Token.NextLogicalToken IsNot Nothing AndAlso Token.NextLogicalToken.IsToToken AndAlso Token.Value.Trim = "0" Then
                'Skip 0 lower bounds.
                i += 1
                Continue For
            End If
            ts = Token.ToTargetLanguage
            ' Only brackets, commas and spaces are kept, so every bound value disappears. Commas
            ' count only at the first paren level outside brackets; e.g. (2, 3)(1) becomes "[,
            ' ][]" and then "[,][]" after the replacements.
            Select Case ts
                Case ", "
                    If BracketDepth = 1 AndAlso OtherDepth = 0 Then
                        ans.Append(ts)
                    End If
                Case "("
                    BracketDepth += 1
                    ans.Append("[")
                Case ")"
                    BracketDepth -= 1
                    ans.Append("]")
                Case "["
                    OtherDepth += 1
                    ans.Append(ts)
                Case "]"
                    OtherDepth -= 1
                    ans.Append(ts)
                Case " "
                    ans.Append(" ")
            End Select
        Next
        ' Tidies the spaces left by kept space tokens and by the comma separator.
        ans.Replace("[ ]", "[]")
        ans.Replace("[ ", "[")
        ans.Replace(" ]", "]")
        ans.Replace(", ", ",")
        ans.Replace("[[]", "[")
        ans.Replace("[[]", "[")
        Return ans.ToString.TrimEnd
    End Function

    ''' <summary>
    ''' True once any token other than a comma or paren appears, so () and (,) give False while (5)
    ''' gives True.
    ''' </summary>
    Public Function ShouldGenerateInitialValue() As Boolean
        For Each tkn As Token In Contents
            Dim ts As String = tkn.ToTargetLanguage
            Select Case ts
                Case ", ", "(", ")"

                Case Else
                    Return True
            End Select
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks the tokens inside the first paren pair, collecting each top-level dimension's tokens
    ''' in def and writing it through AddOneToDef. It then copies anything after that pair, with
    ''' parens as brackets. Example: (2, n - 1)() gives [3, n][].
    ''' </summary>
    Public Function InitialValueArrayDefinition() As String
        Dim ans As String = "["
        Dim tts As String
        Dim s As String = ""
        Dim OtherDepth As Integer = 0
        Dim BraceDepth As Integer = 0
        Dim def As StatementTokenCollection = New StatementTokenCollection
        Dim Token As Token
        Dim nextToken As Token
        For i As Integer = 1 To CType(Me.Token(0), LeftParenToken).MatchingRightParenToken.LogicalLineIndex - Me.Token(0).LogicalLineIndex - 1
            Token = Me.Token(i)
            ' With exactly three tokens, a single bound that names an enum member is written
            ' behind an (int) cast.
            If ContentsCount() = 3 AndAlso Token.IsIdentifierReferenceToken Then
                Dim id As IIdentifierDefinition = CType(Token, IdentifierReferenceToken).Definition
                If id IsNot Nothing AndAlso id.IsTokenDefinition Then
                    If CType(id, Token).IsEnumMemberNameToken Then
                        ans = ans & "(int) "
                    End If
                End If
            End If

            nextToken = Token.NextLogicalToken()
            If nextToken IsNot Nothing AndAlso nextToken.IsToToken AndAlso Token.Value.Trim = "0" Then
                'Skip 0 lower bounds.
                i += 1
                Continue For
            End If
            tts = Token.ToTargetLanguage
            Select Case tts
                ' A comma at top level ends a dimension; commas inside nested parens or brackets
                ' stay part of the current expression.
                Case ", "
                    If BraceDepth = 0 AndAlso OtherDepth = 0 Then
                        ans = ans & AddOneToDef(def.ToTargetLanguage)
                        ans = ans & tts
                        s = ""
                        def = New StatementTokenCollection
                    Else
                        'We need to add dimensions, so just add a comma.
                        s = s & tts
                        def.Add(Token)
                    End If
                Case "("
                    BraceDepth += 1
                    def.Add(Token)
                    If Token.IsLeftParenToken AndAlso Token.PrevLogicalToken IsNot Nothing Then
                        If Token.PrevLogicalToken.IsIdentifierReferenceToken OrElse Token.PrevLogicalToken.isBuiltInConversionFunctionToken Then
                            s = s & "("
                        Else
                            s = s & "["
                        End If
                    Else
                        s = s & "["
                    End If
                Case ")"
                    BraceDepth -= 1
                    def.Add(Token)
                    If Token.IsRightParenToken Then
                        Dim lt As LeftParenToken = CType(Token, RightParenToken).MatchingLeftParenToken
                        If lt IsNot Nothing AndAlso lt.PrevLogicalToken IsNot Nothing Then
                            If lt.PrevLogicalToken.IsIdentifierReferenceToken OrElse lt.PrevLogicalToken.isBuiltInConversionFunctionToken Then
                                s = s & ")"
                            Else
                                s = s & "]"
                            End If
                        Else
                            s = s & "]"
                        End If
                    Else
                        s = s & "]"
                    End If
                Case "["
                    def.Add(Token)
                    OtherDepth += 1
                    s = s & tts
                Case "]"
                    def.Add(Token)
                    OtherDepth -= 1
                    s = s & tts
                Case Else
                    def.Add(Token)
                    s = s & tts

            End Select
        Next
        ' The last dimension is taken from def; wrapping brackets are peeled off, and it may be
        ' cast to int before AddOneToDef.
        s = def.ToTargetLanguage
        Do While Left(s, 1) = "[" AndAlso Right(s, 1) = "]"
            s = Mid(s, 2, Len(s) - 2)
        Loop
        Dim IsObj As Boolean = False
        If isObjectType(def.TypeToTargetType(IsObj)) AndAlso Not IsObj Then
            s = CastToInt(s)
        End If
        ans = ans & AddOneToDef(s)
        ans = ans & "]"
        ' Tokens after the first paren pair, such as the () of a jagged array, are copied with
        ' parens turned into brackets.
        For i As Integer = ((CType(Me.Token(0), LeftParenToken).MatchingRightParenToken().LogicalLineIndex) - Me.Token(0).LogicalLineIndex) + 1 To ContentsCount() - 1
            Token = Me.Token(i)
            If Token.IsLeftParenToken Then
                ans = ans & "["
            ElseIf Token.IsRightParenToken Then
                ans = ans & "]"
            Else
                ans = ans & Token.ToTargetLanguage
            End If
        Next
        ' Removes doubled outer brackets one layer at a time while more than three characters
        ' remain.
        Do While ans.Length > 3 AndAlso Left(ans, 2) = "[[" AndAlso Right(ans, 2) = "]]"
            ans = Mid(ans, 2, ans.Length - 2)
        Loop
        Return ans
    End Function

    ''' <summary>
    ''' Turns a VB upper bound into a C# length: a trailing -1 or - 1 is cut off, a number is
    ''' incremented, and anything else gets + 1 appended; e.g. 5 gives 6, n - 1 gives n, and n gives
    ''' n + 1.
    ''' </summary>
    Private Function AddOneToDef(ByVal def As String) As String
        If def = "" Then
            Return ""
        ElseIf Right(def, 1) = "[" Then
            'This happens with empty required initialization:
            'Double range arr[][] = new Double[3][] {new Double[] {0.5, 1.5}, New Double[] {}, new Double[] {2.5, 3.5, 4.5}};
            Return def
        ElseIf def.Length > 2 AndAlso Right(def, 2) = "-1" Then
            Return Microsoft.VisualBasic.Left(def, def.Length - 2)
        ElseIf def.Length > 3 AndAlso Right(def, 3) = "- 1" Then
            Return Microsoft.VisualBasic.Left(def, def.Length - 3).Trim
        ElseIf IsNumeric(def) Then
            Return CStr(CInt(def) + 1)
        Else
            Return def & " + 1"
        End If
    End Function

End Class
