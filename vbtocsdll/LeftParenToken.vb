' Represents an opening parenthesis that emits "(", an array bracket or a generic "<", can mark a
' tuple and can carry extra text after itself. SetIsTuple finds the closing token through
' MatchingRightParenToken and, when the neighbouring tokens and top-level commas fit a tuple,
' flags both ends. ToTargetLanguage then reads that flag together with AddCast and LambdaVar to
' choose its output.
Option Strict Off

Public NotInheritable Class LeftParenToken
    Inherits ParenthesisToken

    ''' <summary>
    ''' Text emitted after the parenthesis and followed by " =&gt; ", so a lambda parameter opens
    ''' the group; it is ignored whenever AddCast is not empty.
    ''' </summary>
    Public LambdaVar As String = ""
    Public AddCast As String = ""

    Public Sub New()

    End Sub
    Public Overrides Function IsLeftParenToken() As Boolean
        Return True
    End Function

    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return "("
        End Get
    End Property

    Public Overrides ReadOnly Property ArrayToken As String
        Get
            Return "["
        End Get

    End Property

    ''' <summary>
    ''' Counts nesting depth from 1, raising it at each opening and lowering it at each closing
    ''' parenthesis, so in ( a ( b ) ) the inner pair cancels and the outer closing token is
    ''' returned; Nothing means the tokens ran out.
    ''' </summary>
    Public Function MatchingRightParenToken() As RightParenToken
        Dim nbr As Integer = 1
        Dim tok As Token = NextLogicalToken()
        Do Until IsNothing(tok)
            If tok.IsLeftParenToken Then
                nbr += 1
            End If
            If tok.IsRightParenToken Then
                nbr -= 1
                If nbr = 0 Then
                    Return tok
                End If
            End If
            Dim lastTok = tok
            tok = tok.NextLogicalToken
            ' Stops when the next-token lookup returns the same token, which would otherwise loop
            ' forever.
            If lastTok Is tok Then
                Return Nothing
            End If
        Loop
        Return Nothing
    End Function

    Public Overrides Function IsAroundGenericType() As Boolean
        Try
            Dim nextTok = NextLogicalToken()
            If Not nextTok Is Nothing AndAlso nextTok.IsOfToken Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            HandleException(ex)
            Return False
        End Try
    End Function

    Public Overrides Function GenericTypeToken() As String
        Return "<"
    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' When the current project passes its version check, a tuple opens with a plain "(" and
        ' AddCast and LambdaVar are skipped.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2017OrGreater Then
            If IsTuple Then
                Return "("
            End If
        End If
        If AddCast <> "" Then
            Return MyBase.ToTargetLanguage(qualifier) & AddCast
        ElseIf LambdaVar = "" Then
            Return MyBase.ToTargetLanguage(qualifier)
        Else
            Return MyBase.ToTargetLanguage(qualifier) & LambdaVar & " => "
        End If
    End Function

    Sub SetIsTuple()
        Dim prevTok = PrevLogicalToken()
        If prevTok Is Nothing Then
            Return
        End If
        Dim rightParen = MatchingRightParenToken()
        If rightParen Is Nothing Then
            Return
        End If
        Dim nextTok = rightParen.NextLogicalToken()
        ' A tuple must follow As, =, Of or another opening parenthesis, as in Dim t As (Integer,
        ' String).
        If Not prevTok.IsAsToken AndAlso Not prevTok.IsEqualsToken AndAlso Not prevTok.IsOfToken AndAlso Not prevTok.IsLeftParenToken Then
            Return
        End If
        ' After the closing parenthesis there must be nothing, or a closing parenthesis, a comma,
        ' = or an opening parenthesis.
        If Not nextTok Is Nothing AndAlso Not nextTok.IsRightParenToken AndAlso Not nextTok.IsCommaToken AndAlso Not nextTok.IsEqualsToken AndAlso Not nextTok.IsLeftParenToken Then
            Return
        End If
        Dim nbrParens As Integer = 0
        Dim tok As Token = NextLogicalToken()
        ' Starts at 1 so the count is of elements, and commas inside nested parentheses are
        ' skipped, so (a, f(b, c)) counts 2.
        Dim nbrCommas As Integer = 1
        Do Until tok Is rightParen
            If tok.IsCommaToken AndAlso nbrParens = 0 Then
                nbrCommas += 1
            ElseIf tok.IsLeftParenToken Then
                nbrParens += 1
            ElseIf tok.IsRightParenToken Then
                nbrParens -= 1
            End If
            tok = tok.NextLogicalToken
        Loop

        ' A single element is only a parenthesized expression, not a tuple.
        If nbrCommas <= 1 Then
            Return
        End If
        IsTuple = True
        ForArray = False
        rightParen.IsTuple = True
        rightParen.ForArray = False
    End Sub
End Class
