''' <summary>
''' Base for recognizers of built-in statements inside a token collection, where a subclass's Match
''' looks at the tokens from startPos. The helpers rely on AllTokens and StartPos and locate the
''' statement's first token through them. ParseExpression and ParseEndingPos use the parenthesis
''' after that token to find the argument span and the closing position. The argument helpers read
''' from the first token's calling arguments.
''' </summary>
Public MustInherit Class BuiltInStatement
    Inherits VBConverterObject
    Public MustOverride Function Match(tc As TokenCollection, startPos As Integer) As Boolean
    Protected Sub New()
        Call MyBase.New()
    End Sub

    ''' <summary>
    ''' Clears parse state between matches; Expression becomes Nothing, not an empty collection,
    ''' until ParseExpression runs again.
    ''' </summary>
    Public Sub Initialize()
        Expression = Nothing
        EndingPos = 0
        AllTokens = Nothing
        StartPos = 0
        _FirstTokenValue = ""
    End Sub

    Protected Property AllTokens As TokenCollection
    Protected Property StartPos As Integer

    Private m_Expression As StatementTokenCollection
    Public Property Expression() As StatementTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As StatementTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Public Property EndingPos As Integer
    Protected Sub ParseExpression()
        Dim t As Token = FirstToken()

        ' Needs a token after the first one; for Len(x) with Len at StartPos 10, the right paren
        ' is 3 past Len, so Expression spans 12 through 10 + 3 - 1 = 12, just x.
        If t.NextLogicalToken.IsLeftParenToken Then
            Dim rp As RightParenToken = DirectCast(t.NextLogicalToken, LeftParenToken).MatchingRightParenToken
            If rp IsNot Nothing Then
                Expression = New StatementTokenCollection(AllTokens, StartPos + 2, StartPos + rp.LogicalLineIndex - 1 - t.LogicalLineIndex)
                Return
            End If
        End If

        ' With no parenthesis, or an unmatched one, Expression is an empty collection rather than
        ' Nothing.
        Expression = New StatementTokenCollection
    End Sub

    Protected Function FirstToken() As Token
        Return AllTokens.Token(StartPos)
    End Function
    Protected Function LastToken() As Token
        Return AllTokens.Token(EndingPos)
    End Function
    Protected Function IsStatementNamed(ByVal name As String) As Boolean
        Dim value As String = FirstToken.Value

        ' Matching the upper-cased value against STRINGS.* accepts the qualifier in any case; Mid
        ' from 9 drops its 8 characters, so "Strings.Len" compares as "Len".
        If value.ToUpper Like "STRINGS.*" Then
            value = Mid(value, 9)
        End If

        ' The third argument True makes the comparison ignore case, so "len" matches "Len".
        If String.Compare(value, name, True) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Protected Function HasOneStringArgument() As Boolean
        Return FirstToken.HasOneStringArgument()
    End Function
    Protected Function HasOneArgument() As Boolean
        Return FirstToken.HasOneArgument()
    End Function
    Protected Sub ParseEndingPos()
        Dim t As Token = FirstToken()
        ' Assumes the next token is a left paren with a matching right paren, or the cast or
        ' member access throws; for Len(x) at StartPos 10, EndingPos is 10 + 3 = 13.
        EndingPos = StartPos + DirectCast(t.NextLogicalToken(), LeftParenToken).MatchingRightParenToken.LogicalLineIndex - t.LogicalLineIndex
    End Sub
    Protected Function NbrCallingArguments() As Integer
        Try
            Return FirstToken.CallingArgumentsCount
        Catch
            'exception gets thrown when calling argument cannot be known (because it is variable).
            'So, we just return zero for now.
            Return 0
        End Try
    End Function
    Protected Function CallingArgument(ByVal i As Integer) As CallingArgumentTokenCollection
        Try
            ' Any failure, such as i beyond the last argument, yields Nothing.
            Return DirectCast(FirstToken.CallingArguments()(i), CallingArgumentTokenCollection)
        Catch
            Return Nothing
        End Try
    End Function
    Protected Function CallingArgumentAsTargetLanguageString(ByVal i As Integer) As String
        Try
            Dim ac As CallingArgumentTokenCollection = CallingArgument(i)
            ' String arguments are used as they are and others get .ToString(); an argument of
            ' several tokens is parenthesized first so the call applies to all of it, e.g. a + b
            ' becomes (a + b).ToString().
            If ac.TypeToTargetType.ToUpper = "STRING" OrElse ac.TypeToTargetType.ToUpper = "SYSTEM.STRING" Then
                If ac.ContentsCount = 1 Then
                    Return ac.ToTargetLanguage
                Else
                    Return "(" & ac.ToTargetLanguage & ")"
                End If
            Else
                If ac.ContentsCount = 1 Then
                    Return ac.ToTargetLanguage & ".ToString()"
                Else
                    Return "(" & ac.ToTargetLanguage & ").ToString()"
                End If
            End If
        Catch ex As Exception
            ' On failure the exception goes to HandleException and the argument's plain target
            ' text is returned without conversion.
            HandleException(ex)
            Return CallingArgument(i).ToTargetLanguage
        End Try
    End Function
    Private _FirstTokenValue As String = ""

End Class
