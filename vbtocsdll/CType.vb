' Turns a type conversion call such as CType, DirectCast or TryCast into C#. Match has to run
' first: it splits the tokens after the opening parenthesis into the expression before the
' top-level comma and the type name before the closing parenthesis, builds TargetType, sets
' EndingPos and links the keyword token back to this statement. ToTargetLanguage then picks the
' output form: an as expression for TryCast, a plain cast for DirectCast, the bare expression
' inside attributes, System.Convert calls for known primitive names, int.Parse for enums from
' strings, and otherwise a C-style cast.
Imports System.Text.RegularExpressions

Public NotInheritable Class TypeConversionStatement
    Inherits BuiltInStatement
#Region "Public Types"
    ''' <summary>
    ''' C# text of the type name, built by Match from TypeNameTokens, with parentheses turned into
    ''' square brackets and a ? added for nullable tokens; it stays empty until Match succeeds.
    ''' </summary>
    Public TargetType As String
#End Region
#Region "Private Variables"
    Private m_TypeNameTokens As StatementTokenCollection
#End Region
#Region "Public Properties"
	''' <summary>
	''' Created on first read, so Match can Add to it without any setup.
	''' </summary>
	Public Property TypeNameTokens() As StatementTokenCollection
		Get
			If m_TypeNameTokens Is Nothing Then m_TypeNameTokens = New StatementTokenCollection
			Return m_TypeNameTokens
		End Get
		Set(ByVal Value As StatementTokenCollection)
			m_TypeNameTokens = Value
		End Set
	End Property
#End Region
#Region "Public Methods"
    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Dim startToken As Token = tc.Token(startPos)
        ' A match needs the conversion keyword followed by a left paren; the count check makes
        ' sure index startPos + 1 exists, e.g. startPos 3 needs at least 5 tokens.
        If Not startToken.IsTypeConversionToken() Then Return False
        If tc.ContentsCount < startPos + 2 Then Return False
        If Not tc.Contents(startPos + 1).IsLeftParenToken() Then Return False

        ' These are set before the scans, so they stay set even when a later check returns False.
        AllTokens = tc
        Me.StartPos = startPos

        'First get the expression
        Dim parenCount As Integer = 0
        Dim squareCount As Integer = 0
        Expression = New StatementTokenCollection
        Dim i As Integer
        ' If no top-level comma is found, i ends past the last index, so the type loop below runs
        ' no times, TargetType stays empty and Match returns False.
        For i = startPos + 2 To tc.ContentsCount - 1
            Dim t As Token = tc.Contents(i)
            If t.IsLeftParenToken() Then parenCount += 1
            If t.IsRightParenToken() Then parenCount -= 1
            If t.IsArrayStartToken() Then squareCount += 1
            If t.IsArrayEndToken() Then squareCount -= 1
            If t.IsCommaToken() AndAlso parenCount = 0 AndAlso squareCount = 0 Then Exit For
            Expression.Add(t)
        Next
        ' An empty expression, as in CType(, Integer), is not a conversion.
        If Expression.ContentsCount = 0 Then Return False

        'Then get the type name
        TargetType = ""
        ' The type scan starts just after the comma with fresh counters.
        parenCount = 0
        squareCount = 0
        ' The loop reuses i, so after Exit For it holds the index of the closing paren: for the
        ' tokens CType ( x , Integer ) at 0 to 5, the expression scan stops at 3, Integer at 4 is
        ' added, the paren at 5 brings parenCount to -1 and ends the scan, and EndingPos becomes
        ' 5.
        For i = i + 1 To tc.ContentsCount - 1
            Dim t As Token = tc.Contents(i)
            If t.IsLeftParenToken() Then parenCount += 1
            If t.IsRightParenToken() Then parenCount -= 1
            If t.IsArrayStartToken() Then squareCount += 1
            If t.IsArrayEndToken() Then squareCount -= 1
            'It is -1 not 0 because the very last right paren is part of the type
            If t.IsRightParenToken() AndAlso parenCount = -1 AndAlso squareCount = 0 Then Exit For
            TypeNameTokens.Add(t)
            Dim s As String = t.ToTargetLanguage()
			' A nullable token gains a trailing ? unless its text already ends with one, so a
			' nullable token rendered as int adds int? to TargetType.
			If t.IsNullable() AndAlso Right(s, 1) <> "?" Then s += "?"
			TargetType += s
        Next
        ' No type tokens before the closing paren means this is not a complete conversion.
        If TargetType = "" Then Return False

        ' Array types in VB form are turned into C# form, e.g. int() becomes int[]; the IsNothing
        ' checks keep TargetType from being left as Nothing.
        TargetType = Replace(TargetType, "(", "[")
        If Not IsNothing(TargetType) Then
            TargetType = Replace(TargetType, ")", "]")
            If IsNothing(TargetType) Then TargetType = ""
        End If

        EndingPos = i

		' The cast holds because IsTypeConversionToken was checked at the start; it links the
		' keyword token to this statement.
		DirectCast(startToken, TypeConversionToken).Statement = Me
		Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Try
			' When the conversion is followed at once by another parenthesis pair, as in CType(x,
			' T)(0), and the type is a single type name token with a default property type, both
			' parentheses of that following pair are flagged with SetForArrayTrue.
			If Not FirstToken() Is Nothing AndAlso Not FirstToken().NextLogicalToken() Is Nothing AndAlso FirstToken().NextLogicalToken().IsLeftParenToken() Then
                Dim lpt As LeftParenToken = FirstToken().NextLogicalToken()
                Dim rpt As RightParenToken = lpt.MatchingRightParenToken()
                If Not rpt Is Nothing AndAlso Not rpt.NextLogicalToken() Is Nothing AndAlso rpt.NextLogicalToken.IsLeftParenToken AndAlso TypeNameTokens.ContentsCount = 1 AndAlso TypeNameTokens(0).IsTypeNameToken Then
                    Dim ntnt As TypeNameToken = TypeNameTokens(0)
                    If Not ntnt.DefaultPropertyType() Is Nothing Then
                        Dim nlpt As LeftParenToken = rpt.NextLogicalToken
                        rpt = nlpt.MatchingRightParenToken
                        nlpt.SetForArrayTrue()
                        rpt.SetForArrayTrue()
                    End If
                End If
            End If

            ' TryCast becomes expr as Type; it is put in parentheses when the next token after the
            ' closing paren is a member access or another paren, because as binds more loosely
            ' than member access in C#, so TryCast(o, Foo).Bar gives (o as Foo).Bar.
            If FirstToken().IsTryCastToken() Then
                Dim result As String = Expression.ToTargetLanguage() & " as " & TargetType
                If Not FirstToken().NextLogicalToken() Is Nothing AndAlso FirstToken().NextLogicalToken().IsLeftParenToken() Then
                    Dim lpt As LeftParenToken = FirstToken().NextLogicalToken
                    If Not lpt.MatchingRightParenToken Is Nothing Then
                        Dim t As Token = lpt.MatchingRightParenToken.NextLogicalToken()
                        If Not t Is Nothing Then
                            ' Like treats * as any text and ? as any one character, so these tests
                            ' catch values that start with a dot or have a dot as their second
                            ' character.
                            If t.Value Like ".*" OrElse t.IsLeftParenToken OrElse t.Value Like "?.*" Then
                                result = "(" & result & ")"
                            End If
                        End If
                    End If
                End If
                Return result
            ElseIf FirstToken().IsDirectCastToken() Then
                Return CastToTargetType()
            ElseIf FirstToken() IsNot Nothing AndAlso FirstToken().IsInAttribute Then
                Return Expression().ToTargetLanguage()
            End If
            ' The type name is compared in upper case, so string and String go the same way; in
            ' each known case an expression that already has the matching System type passes
            ' through unchanged, and anything else is wrapped, e.g. CType(n, String) with n typed
            ' System.Int32 gives System.Convert.ToString(n).
            Select Case TargetType.ToUpper()
                Case "STRING"
                    Select Case Expression.TypeToTargetType()
                        Case "System.String"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToString(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "CHAR"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Char"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            ' A single string literal converted to Char is rewritten as a
                            ' character literal through ToCharacterToken instead of a runtime
                            ' Convert.ToChar call.
                            If Expression.ContentsCount() = 1 AndAlso Expression.Contents(0).IsStringToken Then
                                Return DirectCast(Expression.Contents(0), StringToken).ToCharacterToken.ToTargetLanguage()
                            Else
                                Return "System.Convert.ToChar(" & Expression.ToTargetLanguage() & ")"
                            End If
                    End Select
                ' Both the bool and boolean spellings are handled, with the same result.
                Case "BOOL"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Boolean"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToBoolean(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "BOOLEAN"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Boolean"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToBoolean(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "DOUBLE"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Double"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToDouble(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "DATETIME"
                    Select Case Expression.TypeToTargetType()
                        Case "System.DateTime"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToDateTime(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "DECIMAL"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Decimal"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToDecimal(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "INT", "INT32"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Int32"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToInt32(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "INT16", "SHORT"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Int16"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToInt16(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "INT64", "LONG"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Int64"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToInt64(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "SBYTE"
                    Select Case Expression.TypeToTargetType()
                        Case "System.SByte"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToSByte(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "SINGLE"
                    Select Case Expression.TypeToTargetType()
                        Case "System.Single"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToSingle(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "UINT32"
                    Select Case Expression.TypeToTargetType()
                        Case "System.UInt32"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToUInt32(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "UINT16"
                    Select Case Expression.TypeToTargetType()
                        Case "System.UInt16"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToUInt16(" & Expression.ToTargetLanguage() & ")"
                    End Select
                Case "UINT64", "ULONG"
                    Select Case Expression.TypeToTargetType()
                        Case "System.UInt64"
                            Return Expression.ToTargetLanguage()
                        Case Else
                            Return "System.Convert.ToUInt64(" & Expression.ToTargetLanguage() & ")"
                    End Select
                ' For byte, a string expression is parsed with byte.Parse instead of going through
                ' System.Convert.
                Case "BYTE"
                    Dim exprType As String = Expression.TypeToTargetType()
                    If IsByteType(exprType) Then
                        Return Expression.ToTargetLanguage()
                    ElseIf IsStringType(exprType) Then
                        Return "byte.Parse(" & Expression.ToTargetLanguage() & ")"
                    Else
                        Return "System.Convert.ToByte(" & Expression.ToTargetLanguage() & ")"
                    End If
                ' For any other type: if it is an enum and the expression is a string, or
                ' WillBeConvertedToString says the result will end up as text, the expression is
                ' wrapped in int.Parse and passed to CastTo; otherwise it goes through
                ' CastToTargetType.
                Case Else
                    'See if we need to add an int.Parse surrounding this whole thing
                    If Not Expression Is Nothing AndAlso Not TypeNameTokens Is Nothing Then
                        If Not TypeNameTokens.Type Is Nothing AndAlso Not Expression.TypeToTargetType Is Nothing AndAlso TypeNameTokens.Type.IsEnum() Then
                            If IsStringType(Expression.TypeToTargetType) Then
                                Return CastTo("int.Parse(" & Expression.ToTargetLanguage() & ")", TargetType)
							ElseIf WillBeConvertedToString() Then
                                Return CastTo("int.Parse(" & Expression.ToTargetLanguage() & ")", TargetType)
                            End If
                        End If
                    End If
                    Return CastToTargetType()
            End Select
        Catch ex As Exception
            HandleException(ex)
            Return ""
        End Try
    End Function

	''' <summary>
	''' True when the conversion is followed by .ToString in any case, or when it is not followed by
	''' a member access and the token before it is a concatenation, e.g. "x" &amp; CType(s, Color).
	''' </summary>
	Private Function WillBeConvertedToString() As Boolean
		Dim t As Token = LastToken().NextLogicalToken
		If Not t Is Nothing AndAlso t.Value.ToUpper() = ".TOSTRING" Then Return True
		' The condition reduces to: no next token, or a next token whose text does not start with
		' a dot.
		If t Is Nothing OrElse (Not t Is Nothing AndAlso Left(t.Value, 1) <> ".") Then
			t = FirstToken().PrevLogicalToken()
			If Not t Is Nothing AndAlso t.IsConcatenationToken() Then Return True
		End If
		Return False
    End Function

    ''' <summary>
    ''' Builds a cast from the expression's known type: "@" is removed from the type text, an
    ''' expression of unknown type is returned unchanged, and a System. prefix is cut off (Mid from
    ''' 8 drops its 7 characters) before a case-insensitive compare, so System.Int32 against Int32
    ''' needs no cast, while against int a cast is still written.
    ''' </summary>
    Private Function CastToTargetType() As String
        Dim castType As String = Me.TargetType.Replace("@", "")
        Dim expressionText As String = Me.Expression.ToTargetLanguage()
        Dim potentialType As String = Me.Expression.TypeToTargetType
        If potentialType Is Nothing Then Return expressionText
        If potentialType Like "System.*" Then potentialType = Mid(potentialType, 8)
        If castType.ToUpper() = potentialType.ToUpper Then Return expressionText
        ' A string source becomes a Parse call for int, Int32, Int16, double, float and Single;
        ' any other target falls through to a cast.
        If potentialType.ToUpper = "STRING" Then
            Select Case castType.ToUpper()
                Case "INT"
                    Return "int.Parse(" & expressionText & ")"
                Case "INT32"
                    Return "Int32.Parse(" & expressionText & ")"
                Case "INT16"
                    Return "Int16.Parse(" & expressionText & ")"
                Case "DOUBLE"
                    Return "double.Parse(" & expressionText & ")"
                Case "FLOAT", "SINGLE"
                    Return "float.Parse(" & expressionText & ")"
            End Select
        End If
        ' A null expression becomes default(T), which C# also accepts for value types, where a
        ' cast of null would not compile.
        If Not CurrentProject Is Nothing AndAlso CurrentProject.IsVS2005OrGreater AndAlso expressionText = "null" Then Return "default(" & castType & ")"
        ' Identifiers get one pair of parentheses; any other expression is also put in
        ' parentheses, so the cast covers all of it, e.g. ((Foo) (a + b)).
        If IsTargetIdentifier(expressionText) Then Return "((" & castType & ") " & expressionText & ")"
        Return "((" & castType & ") (" & expressionText & "))"
    End Function
#End Region
End Class

''' <summary>
''' Keyword token for CType: it answers true to IsCTypeToken, and the keyword itself adds no text to
''' the target language.
''' </summary>
Public NotInheritable Class CTypeToken
    Inherits TypeConversionToken
#Region "Public Properties"
    Public Overrides Function IsCTypeToken() As Boolean
        Return True
    End Function
#End Region
#Region "Public Properties"
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "CType"
        End Get
    End Property
#End Region
#Region "Public Methods"
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return ""
    End Function
#End Region
End Class
