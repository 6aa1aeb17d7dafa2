' Base for logical operator tokens that decide, for each occurrence, whether they act bitwise or
' as boolean logic; IsLogicalOperator is just the negation of IsBitwiseOperator. The bitwise test
' looks at the adjacent tokens first. It then infers target types for the whole left and right
' operand expressions on the logical line, and finally tries an enum name pattern.
Option Explicit On 
Option Strict On


Public MustInherit Class LogicalToken
    Inherits OperatorToken


    '* Returns true if this is a logical token 
    Public Overrides Function IsLogicalToken() As Boolean

        Return True

    End Function


    '* Returns if an operator is a logical operator or not. A logical operator is something like 
    '* NOT, or AND, which returns a boolean result. This returns false in the case of a BITAND 
    Public Overrides Function IsLogicalOperator() As Boolean
        Return Not IsBitwiseOperator()
    End Function


    '* Returns if this token is a bitwise operator 
    Public Overrides Function IsBitwiseOperator() As Boolean

        Dim n As Token
        Dim p As Token
        Dim bleft As Boolean
        Dim bright As Boolean
        Dim tleft As String
        Dim tright As String

        ' The cheap checks on adjacent tokens come first: a bitmask-typed or hex neighbour on
        ' either side makes the operator bitwise.
        n = NextLogicalToken()
        If n IsNot Nothing Then
            If n.IsBitmaskType() Then
                Return True
            End If
        End If

        p = PrevLogicalToken()
        If p IsNot Nothing Then
            If p.IsHexToken() Then
                Return True
            End If
        End If

        If n IsNot Nothing Then
            If n.IsHexToken() Then
                Return True
            End If
        End If

        If p IsNot Nothing Then
            If p.IsBitmaskType() Then
                Return True
            End If
        End If

        ' Neighbours on both sides that reference numeric tokens also make the operator bitwise.
        If n.ReferencesNumericToken() AndAlso p.ReferencesNumericToken() Then
            Return True
        End If

        ' The operand extents are found around this token's index on its logical line. Each side,
        ' excluding the operator itself, is then converted to a target-language type name.
        Dim elhs As Integer = LogicalLine.Tokens.StartOfLeftExpression(LogicalLineIndex)
        Dim erhs As Integer = LogicalLine.Tokens.EndOfRightExpression(LogicalLineIndex)

        Dim tclhs As New StatementTokenCollection(LogicalLine.Tokens, elhs, LogicalLineIndex - 1)
        Dim tcrhs As New StatementTokenCollection(LogicalLine.Tokens, LogicalLineIndex + 1, erhs)

        bleft = False : bright = False

        tleft = tclhs.TypeToTargetType(bleft)
        tright = tcrhs.TypeToTargetType(bright)

        If IsNumericType(tleft) OrElse IsNumericType(tright) Then
            Return True
        End If

        If IsByteType(tleft) OrElse IsByteType(tright) Then
            Return True
        End If

        ' A match with any name in BitmaskTypes, on either side, decides bitwise.
        For Each t As String In BitmaskTypes
            If tleft = t OrElse tright = t Then
                Return True
            End If
        Next

        If IsWellKnownEnum(tclhs) OrElse IsWellKnownEnum(tcrhs) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Treats a single-token operand as bitwise when its translated text matches the Like pattern
    ''' PortalSecurity.FilterFlag.*.
    ''' </summary>
    Private Function IsWellKnownEnum(tc As StatementTokenCollection) As Boolean
        If tc.ContentsCount() = 1 Then
            Dim s As String = tc.ToTargetLanguage()
            If s Like "PortalSecurity.FilterFlag.*" Then
                Return True
            End If
        End If
        Return False
    End Function

End Class
