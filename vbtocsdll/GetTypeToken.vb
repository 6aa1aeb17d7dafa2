' Token for the GetType operator, written as C#'s typeof. FixParensInArgument flags every
' parenthesis inside the operator's own parentheses.
Option Compare Binary
Option Explicit On
Option Strict On
Public NotInheritable Class GetTypeToken
    Inherits BuiltInFunctionToken

    Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function IsGetTypeToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "GetType"
        End Get
    End Property

    Public Overrides Overloads Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "typeof"
    End Function

    ''' <summary>
    ''' This expects GetType to be followed by a token. When that token is a left parenthesis with a
    ''' match, SetForArrayTrue is called on each parenthesis strictly between the pair, as in
    ''' GetType(Integer()).
    ''' </summary>
    Sub FixParensInArgument()
        Dim t, rp As Token
        t = NextLogicalToken()
        If (t.IsLeftParenToken()) Then
            rp = CType(t, LeftParenToken).MatchingRightParenToken()
            If (Not rp Is Nothing) Then
                t = t.NextLogicalToken()
                While t.LogicalLineIndex < rp.LogicalLineIndex
                    If t.IsParenthesisToken() Then
                        CType(t, ParenthesisToken).SetForArrayTrue()
                    End If
                    t = t.NextLogicalToken()
                End While
            End If
        End If
    End Sub
End Class
