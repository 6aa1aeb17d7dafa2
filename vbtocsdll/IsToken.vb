''' <summary>
''' The VB Is operator token, whose C# text depends on context, with a precedence value of 9.
''' </summary>
Public NotInheritable Class IsToken
    Inherits KeywordToken
    ''' <summary>
    ''' When set, the token is written as !=, provided neither the TypeOf case nor the Case-line
    ''' case applies first.
    ''' </summary>
    Public ForceNotEqual As Boolean

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides Function IsIsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Is"
        End Get
    End Property

    ''' <summary>
    ''' Cases are checked in order. A TypeOf ... Is pattern gives TargetIs, and Is directly after
    ''' Case gives empty text. After that, ForceNotEqual gives !=, the ReferenceEquals setting gives
    ''' a comma for a ReferenceEquals(a, b) form, and == is used otherwise.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        PrevSecondLogicalToken()
        If IsTypeOfIsPattern() Then
            Return TargetIs
        ElseIf Me.LogicalLine.IsCaseLine AndAlso Not PrevLogicalToken() Is Nothing AndAlso PrevLogicalToken.IsCaseToken Then
            Return ""
        ElseIf Me.ForceNotEqual Then
            Return "!="
        ElseIf ApplicationSettings.ReferenceEquals Then
            Return ","
        Else
            Return "=="
        End If
    End Function

    ''' <summary>
    ''' Walks back over identifier references, jumping across parenthesised groups via each matching
    ''' left parenthesis, and returns True on reaching TypeOf. For example, TypeOf x Is Foo
    ''' qualifies, while a Is b does not.
    ''' </summary>
    Private Function IsTypeOfIsPattern() As Boolean
        Dim t As Token = PrevLogicalToken()
        While Not t Is Nothing
            If t.IsTypeOfToken Then Return True
            If t.IsRightParenToken Then
                Dim t2 As LeftParenToken = DirectCast(t, RightParenToken).MatchingLeftParenToken
                If t2 Is Nothing Then Return False
                t = t2
            ElseIf Not t.IsIdentifierReferenceToken Then
                Return False
            End If
            t = t.PrevLogicalToken
        End While
        Return False
    End Function

    Public Overrides Function OperatorPrecedence() As Integer
        Return 9
    End Function

End Class
