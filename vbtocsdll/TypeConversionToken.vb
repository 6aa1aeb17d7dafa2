''' <summary>
''' Base for built-in type conversion tokens. On first use it matches a conversion statement
''' starting at its own position in the logical line, and it resolves the target type from that
''' statement's type-name tokens.
''' </summary>
Public MustInherit Class TypeConversionToken
    Inherits BuiltInFunctionToken

  Private m_Statement As TypeConversionStatement
    Public Overrides Function IsTypeConversionToken() As Boolean
        Return True
    End Function

    Public Property Statement As TypeConversionStatement
        Get
            ' The statement is matched once from this token's index and cached even if Match
            ' fails, so later reads reuse that same object.
            If m_Statement Is Nothing Then
                Dim s As New TypeConversionStatement
                s.Match(LogicalLine.Tokens, LogicalLineIndex)
                m_Statement = s
            End If
            Return m_Statement
        End Get
        Set(value As TypeConversionStatement)
            m_Statement = value
        End Set
    End Property

    Public Function Type() As IIdentifierDefinition
        If Statement Is Nothing Then Return Nothing
        If Statement.TypeNameTokens Is Nothing Then Return Nothing
        Dim t As Token = NextLogicalToken()
        If t Is Nothing Then Return Nothing
        ' A type is found only when the next token is a left parenthesis that has a matching right
        ' one, as in CType(x, T).
        If Not t.IsLeftParenToken Then Return Nothing
        If CType(t, LeftParenToken).MatchingRightParenToken Is Nothing Then Return Nothing
        Dim ctc As StatementTokenCollection = Statement.TypeNameTokens
        ' A lone VB variable-type keyword gives its type directly; any other run of tokens is
        ' resolved as a whole.
        If ctc.ContentsCount = 1 AndAlso ctc(0).IsVBVariableTypeToken Then
            Return CType(ctc(0), vbtocs.VBVariableTypeToken).Type
        End If
    Return ctc.Type
  End Function
End Class
