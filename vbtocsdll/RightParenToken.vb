' Represents a closing parenthesis and decides how it is written in the target language. It can be
' written plain, with optional arguments spliced in before it, or through the base class when it
' closes an array index or a generic type list. MatchingLeftParenToken walks back to the paired
' "(", and Definition and IsAroundGenericType both build on it to learn what the parenthesized
' group refers to.
Option Strict Off
Option Explicit On

Public NotInheritable Class RightParenToken
    Inherits ParenthesisToken

    ''' <summary>
    ''' Argument text that ToTargetLanguage writes just before ")"; an empty string means there is
    ''' none.
    ''' </summary>
    Private m_OptionalParameters As String = ""

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsRightParenToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    ''' <summary>
    ''' Visual Basic allows a line break before a closing parenthesis without an underscore.
    ''' </summary>
    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean

        Return True

    End Function


    Public Property OptionalParameters() As String
        Get
            Return m_OptionalParameters
        End Get
        Set(ByVal Value As String)
            m_OptionalParameters = Value
        End Set
    End Property

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ")"
        End Get
    End Property

    Public Overrides ReadOnly Property ArrayToken() As String
        Get
            Return "]"
        End Get
    End Property


    ''' <summary>
    ''' Walks back with a depth counter that starts at -1: each "(" adds one, each ")" subtracts
    ''' one, and the "(" that reaches 0 is the partner. For "f(a(b))" starting from the last ")",
    ''' the inner ")" gives -2, the "(" before b gives -1 and the "(" after f gives 0, so that one
    ''' is returned. Returns Nothing at the start of the line.
    ''' </summary>
    Public Function MatchingLeftParenToken() As LeftParenToken
        Dim cnt As Integer = -1
        Dim t As Token
        t = PrevLogicalToken()
        Dim pt As Token
        Do While Not IsNothing(t)
            If t.IsLeftParenToken Then cnt = cnt + 1
            If cnt = 0 Then
                MatchingLeftParenToken = CType(t, LeftParenToken)
                Return MatchingLeftParenToken
            End If
            If t.IsRightParenToken Then cnt = cnt - 1
            pt = t
            t = t.PrevLogicalToken
            ' Stops the walk when a token's previous token is the token itself.
            If pt Is t Then
                Exit Do
            End If
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Tries these in order: the type argument of CType, DirectCast or TryCast; a nested CType
    ''' group; the identifier being called or indexed; a built-in conversion function's external
    ''' type. When the group stands alone or follows an operator, it falls back to the inferred type
    ''' of its contents.
    ''' </summary>
    Public Function Definition() As IIdentifierDefinition
        Dim lt As LeftParenToken = MatchingLeftParenToken()
        If IsNothing(lt) Then
            Return Nothing
        End If
        Dim t As Token = lt.PrevLogicalToken()
        If Not IsNothing(t) Then
            If t.IsCTypeToken OrElse t.IsDirectCastToken OrElse t.IsTryCastToken Then
                Dim prev As Token = PrevLogicalToken()
                If IsNothing(prev) Then
                    Return Nothing
                End If
                If prev.IsIdentifierReferenceToken Then
                    Call CType(prev, IdentifierReferenceToken).ResolveIdentifier(True)
                    Return CType(prev, IdentifierReferenceToken).Definition
                End If
            End If
            ' For "(CType(x, T))" the inner ")" sits just before this one, so its answer is
            ' reused.
            If lt.NextLogicalToken.IsCTypeToken AndAlso PrevLogicalToken.IsRightParenToken Then
                Dim rp As RightParenToken = CType(PrevLogicalToken, RightParenToken)
                Return rp.Definition
            End If
            If t.IsIdentifierReferenceToken Then
                Call CType(t, IdentifierReferenceToken).ResolveIdentifier(True)
                Return CType(t, IdentifierReferenceToken).Definition
            End If
            If t.IsBuiltInConversionFunctionToken Then
                Return CType(t, BuiltInConversionFunctionToken).ExternalType
            End If
        End If
        'Handle cases like (obj as sometype).somevar
        If IsNothing(t) OrElse (Not IsNothing(t) AndAlso t.IsOperatorToken) Then
            Dim stc As New StatementTokenCollection(CType(Me.LogicalLine.Tokens, TokenCollection), lt.LogicalLineIndex + 1, LogicalLineIndex - 1)

            Dim x As IIdentifierDefinition
            Dim trustByRef As Boolean = False
            x = stc.Type(trustByRef)
            If Not x Is Nothing Then
                Return x
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Otherwise OptionalParameters goes before ")". For "f(a)" with "x" this yields ", x)". After
    ''' "(" or "," no separator is added, so "f()" yields "x)".
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Not IsNothing(ModMain.CurrentProject) AndAlso ModMain.CurrentProject.IsVS2017OrGreater AndAlso IsTuple() Then
            Return ")"
        End If

        If ForArray OrElse IsAroundGenericType() Then
            Return MyBase.ToTargetLanguage()
        End If

        Dim pt As Token
        pt = PrevLogicalToken()

        Dim s As String
        s = OptionalParameters & ")"
        If Not pt Is Nothing Then
            If pt.IsLeftParenToken OrElse pt.IsCommaToken Then
                Return s
            End If
        End If
        If s = ")" Then
            Return s
        End If
        Return ", " & s
    End Function

    ''' <summary>
    ''' An unmatched ")" or any exception gives False.
    ''' </summary>
    Public Overrides Function IsAroundGenericType() As Boolean
        Try

            Dim matchedLeft As LeftParenToken = MatchingLeftParenToken()
            If matchedLeft Is Nothing Then
                Return False
            End If
            If (matchedLeft.IsAroundGenericType()) Then
                Return True
            End If

            Return False
        Catch ex As Exception
            ModMain.HandleException(ex)
            Return False
        End Try
    End Function
    Public Overrides Function GenericTypeToken() As String
        Return ">"
    End Function
End Class
