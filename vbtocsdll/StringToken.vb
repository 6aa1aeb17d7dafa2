''' <summary>
''' Holds a VB string literal and produces its C# spelling. Each assignment to Value through this
''' class's property rebuilds the cached TargetLanguageString: backslashes are doubled, doubled
''' quotes become \" and the text is wrapped in quotes. At output time, ToTargetLanguage asks
''' OutputAsChar whether the nearby tokens use the literal as a Char, and if so swaps the quotes for
''' apostrophes. In IsVS2015OrGreater projects, multi-line literals skip the escaping and get an @
''' prefix instead. ToVB rebuilds the VB spelling straight from Value.
''' </summary>
Public Class StringToken
    Inherits LiteralToken
    ''' <summary>
    ''' The cached C# text, quotes included; OutputAsChar treats Nothing here as not a char.
    ''' </summary>
    Private m_TargetLanguageString As String
    ''' <summary>
    ''' Read only while Value is being stored, so it must be set before Value for the verbatim form
    ''' to take effect; setting it later does not rebuild the cached text.
    ''' </summary>
    Public IsMultiLine As Boolean
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(t As Token)
        MyBase.New(t)
    End Sub
    Public Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, value As String, isInAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub
    ''' <summary>
    ''' Value is assigned through the overriding property, so the C# text is cached right away.
    ''' </summary>
    Public Sub New(s As String)
        Me.New
        Value = s
    End Sub
    ''' <summary>
    ''' A direct assignment here lasts only until the next Value assignment, which overwrites it.
    ''' </summary>
    Public Property TargetLanguageString As String
        Get
            Return m_TargetLanguageString
        End Get
        Set (value As string)
            m_TargetLanguageString = Value
        End Set
    End Property
    Public Overrides Function GotoConvertToken() As Boolean
        Return True
    End Function
    Public Overrides Function IsStringToken() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Builds a new CharacterToken at the same logical position with the same Value; this token
    ''' itself is left unchanged.
    ''' </summary>
    Public ReadOnly Property ToCharacterToken As CharacterToken
        Get
            Return New CharacterToken(LogicalLineTokenCollection,LogicalLineIndex,Value,IsInAttribute,PhysicalLinePos)
        End Get
    End Property
    Public Function IsEmptyString() As Boolean
        ' VB string comparison treats Nothing as equal to the empty string, so a Nothing Value
        ' also counts as empty.
        If Value = "" Then Return True
        Return False
    End Function
    Private Sub StoreTargetLanguageString()
        Dim s As String
        ' Backslashes are doubled before quotes become \", or the new escape would be doubled too.
        ' Example: VB a\b""c becomes C# "a\\b\"c". A multi-line literal in a VS2015-or-later project
        ' becomes @-verbatim and keeps its backslashes single.
        If (InStr(Value,"\") > 0) AndAlso (((CurrentProject Is Nothing) OrElse (Not CurrentProject.IsVS2015OrGreater)) OrElse (Not IsMultiLine)) Then
            s = Replace(Value,"\","\\")
        Else
            s = Value
        End If

        ' In the verbatim case, doubled quotes stay doubled, because a C# verbatim string escapes
        ' a quote the same way; for example, multi-line a""b becomes @"a""b".
        If ((CurrentProject Is Nothing) OrElse (Not CurrentProject.IsVS2015OrGreater)) OrElse (Not IsMultiLine) Then
            If InStr(s,Chr(34)&Chr(34)) > 0 Then
                s = Replace(s,(Chr(34)&Chr(34)),"\" & Chr(34))
            End If
        End If

        ' Only a literal that is exactly CR LF is rewritten as escapes; any other embedded line
        ' break is copied unchanged.
        If s = vbCrLf Then s = "\r\n"
        s = Chr(34) & s & Chr(34)
        TargetLanguageString = s
    End Sub

    ''' <summary>
    ''' Decides whether the literal should be written as a C# char. The first pass covers only
    ''' one-character texts: length 3, such as "a", or length 4 starting with a backslash, such as
    ''' "\n". It accepts an operator whose other operand is a System.Char identifier, an indexed
    ''' Char identifier, or a ToCharArray()(i) element. The second pass accepts the literal as an
    ''' element of a Char array initializer.
    ''' </summary>
    Public Function OutputAsChar() As Boolean
        Select Case TargetLanguageString
        Case Nothing
            'do nothing
        Case Else
            Select Case TargetLanguageString.Length
            Case 3, 4
                If (TargetLanguageString.Length = 3) OrElse (CStr(TargetLanguageString.Chars(1)) = "\") Then
                    Dim T As Token = PrevLogicalToken
                    If (T IsNot Nothing) AndAlso (T.IsOperatorToken) Then
                        ' Any operator qualifies, but an EqualsToken counts only when its
                        ' EqualsType is Equality.
                        If (Not T.IsEqualsToken) OrElse (CType(T,EqualsToken).EqualsType = EqualsTypeEnum.Equality) Then
                            T = T.PrevLogicalToken
                            If T IsNot Nothing Then
                                If T.IsIdentifierReferenceToken Then
                                    If CType(T,IdentifierReferenceToken).Type IsNot Nothing Then
                                        If CType(T,IdentifierReferenceToken).Type.Type IsNot Nothing Then
                                            If CType(T,IdentifierReferenceToken).Type.Type.FullName = "System.Char" Then
                                                Return True
                                            End If
                                        End If
                                    End If
                                ElseIf T.IsRightParenToken Then
                                    ' Handles a left operand like c(i): the identifier before the
                                    ' matching open paren must be typed System.Char.
                                    Dim leftParen As LeftParenToken = CType(T,RightParenToken).MatchingLeftParenToken
                                    If leftParen IsNot Nothing Then
                                        If leftParen.PrevLogicalToken IsNot Nothing Then
                                            If leftParen.PrevLogicalToken.IsIdentifierReferenceToken Then
                                                If CType(leftParen.PrevLogicalToken,IdentifierReferenceToken).Type IsNot Nothing Then
                                                    If CType(leftParen.PrevLogicalToken,IdentifierReferenceToken).Type.Type IsNot Nothing Then
                                                        If CType(leftParen.PrevLogicalToken,IdentifierReferenceToken).Type.Type.FullName = "System.Char" Then
                                                            Return True
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Also handles s.ToCharArray()(i) on the left. The walk passes
                                    ' back over the index parens, then requires an empty paren
                                    ' pair, then a token whose text ends in .TOCHARARRAY, matched
                                    ' ignoring case.
                                    If (leftParen IsNot Nothing) AndAlso (leftParen.PrevLogicalToken IsNot Nothing) Then
                                        If leftParen.PrevLogicalToken.IsRightParenToken Then
                                            T = leftParen.PrevLogicalToken
                                            If T.PrevLogicalToken IsNot Nothing Then
                                                If T.PrevLogicalToken.IsLeftParenToken Then
                                                    T = T.PrevLogicalToken
                                                    If (T.PrevLogicalToken IsNot Nothing) Then
                                                        If T.PrevLogicalToken.Value.ToUpper Like "*.TOCHARARRAY" Then
                                                            Return True
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Mirror check for a literal on the left of the operator, such as "a" = c or
                    ' "a" = s.ToCharArray()(i).
                    T = NextLogicalToken
                    If (T IsNot Nothing) AndAlso (T.IsOperatorToken) Then
                        If (Not T.IsEqualsToken) OrElse (CType(T,EqualsToken).EqualsType = EqualsTypeEnum.Equality) Then
                            T = T.NextLogicalToken
                            If T IsNot Nothing Then
                                If T.IsIdentifierReferenceToken Then
                                    If CType(T,IdentifierReferenceToken).Type IsNot Nothing Then
                                        If CType(T,IdentifierReferenceToken).Type.Type IsNot Nothing Then
                                            If CType(T,IdentifierReferenceToken).Type.Type.FullName = "System.Char" Then
                                                Return True
                                            End If
                                        End If
                                    End If
                                    ' This match runs on the converted text and is case-sensitive,
                                    ' unlike the upper-cased match on the left side.
                                    If CType(T,IdentifierReferenceToken).ToTargetLanguage Like "*.ToCharArray" Then
                                        T = T.NextLogicalToken
                                        If (T IsNot Nothing) AndAlso T.IsLeftParenToken Then
                                            T = CType(T,LeftParenToken).MatchingRightParenToken
                                            If T IsNot Nothing Then
                                                T = T.NextLogicalToken
                                            End If
                                            ' Only the existence of a second paren pair with a
                                            ' matching close is checked; what it contains is not
                                            ' examined.
                                            If (T IsNot Nothing) AndAlso T.IsLeftParenToken Then
                                                T = CType(T,LeftParenToken).MatchingRightParenToken
                                                If T IsNot Nothing Then
                                                    Return True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End Select
        End Select

        Dim t2 As Token = PrevLogicalToken
        If t2 Is Nothing Then Return False

        ' Second pass: the literal must directly follow a comma or an array start, that is, it
        ' must sit inside a brace initializer.
        t2 = PrevLogicalToken
        If (Not t2.IsCommaToken) AndAlso (Not t2.IsArrayStartToken) Then Return False

        Dim bracketDepth As Integer = 0
        Dim parenDepth As Integer = 0

        ' Walks back, skipping parens, commas, strings and closing braces. Any other token ends
        ' the walk, and the result is True only for an outermost open brace preceded by an
        ' optional equals sign, then (), then a Char type name. For example, Dim a As Char() =
        ' {"a", "b"} reaches {, then =, ), ( and Char, and returns True.
        Do While t2 IsNot Nothing
            'ignore parens inside the char string
            If t2.IsLeftParenToken Then
                parenDepth += 1
            ElseIf t2.IsRightParenToken Then
                parenDepth -= 1
            Else
                If t2.IsArrayStartToken Then
                    bracketDepth += 1
                End If

                If t2.IsArrayEndToken Then
                    bracketDepth -= 1
                ElseIf (Not t2.IsCommaToken) AndAlso (Not t2.IsStringToken) Then
                    If (t2.IsArrayStartToken) AndAlso (bracketDepth = 1) AndAlso (parenDepth = 0) Then
                        t2 = t2.PrevLogicalToken
                        If t2 Is Nothing Then Return False
                        If t2.IsEqualsToken Then
                            t2 = t2.PrevLogicalToken
                        End If
                        If t2 Is Nothing Then Return False
                        If Not t2.IsRightParenToken Then Return False

                        t2 = t2.PrevLogicalToken
                        If t2 Is Nothing Then Return False
                        If Not t2.IsLeftParenToken Then Return False

                        t2 = t2.PrevLogicalToken
                        If t2 Is Nothing Then Return False
                        ' The type name is compared ignoring case, either bare or fully qualified.
                        Select Case t2.Value.ToUpper
                        Case "CHAR", "SYSTEM.CHAR"
                            Return True
                        End Select
                    End If
                    Return False
                End If
            End If

            t2 = t2.PrevLogicalToken
        Loop

        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim s As String = TargetLanguageString
        If OutputAsChar() Then
            ' Swapping every double quote turns "a" into 'a'. A Value that is a lone quote
            ' character gives ''' after the swap, so it is replaced with the escaped form.
            s = Replace(s,Chr(34),"'")
            If s = "'''" Then s = "'\''"
        End If

        Me.ConvertToCollectionInitializerFieldType(s)

        ' The @ prefix is added after the char swap. The verbatim text has already kept single
        ' backslashes and doubled quotes.
        If (CurrentProject IsNot Nothing) AndAlso (CurrentProject.IsVS2015OrGreater) AndAlso (IsMultiLine) Then
            s = "@" & s
        End If

        Return s
    End Function

    Public Overrides ReadOnly Property ToVB() As String
        Get
            Return Chr(34) & Value & Chr(34)
        End Get
    End Property

    ''' <summary>
    ''' Reports System.String as the definition, even when OutputAsChar later emits a char.
    ''' </summary>
    Public Overrides Function Definition() As IIdentifierDefinition
        Return ExternalType.InstanceFor(GetType(String))
    End Function

    Public Overrides Property Value() As String
        Get
            Return MyBase.Value
        End Get
        Set (Value As string)
            MyBase.Value = Value
            ' Every assignment re-runs StoreTargetLanguageString and discards any
            ' TargetLanguageString that was set directly.
            StoreTargetLanguageString
        End Set
    End Property

End Class
