''' <summary>
''' Matches VB TypeOf expr Is Type and converts it to the expression, the target's is-operator and
''' the converted type. Conversion also marks any parenthesis pairs directly after the type as array
''' parentheses.
''' </summary>
Public NotInheritable Class TypeOfStatement
    Inherits BuiltInStatement

    Private m_TypeToken As Token

    Public Property TypeToken() As Token
        Get
            Return m_TypeToken
        End Get
        Set(ByVal Value As Token)
            m_TypeToken = Value
        End Set
    End Property

    Public Overrides Function Match(ByVal tc As TokenCollection, ByVal startPos As Integer) As Boolean
        Dim t As Token

        If Not tc.Token(startPos).IsTypeOfToken Then Return False
        ' Needs at least three tokens from startPos: TypeOf, one expression token and Is.
        If tc.ContentsCount < startPos + 3 Then Return False
        Expression = New StatementTokenCollection
        For i As Integer = startPos + 1 To tc.ContentsCount() - 1
            t = tc.Token(i)
            ' The first Is ends the expression; the token after it is the type, and EndingPos
            ' points at it.
            If t.IsIsToken() Then
                Me.TypeToken = tc.Token(i + 1)
                EndingPos = i + 1
                Return True
            Else
                Expression.Add(t)
            End If
        Next
        Return False
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim t As Token
        Dim s As String = Expression.ToTargetLanguage() & " " & TargetIs & " " & TypeToken.ToTargetLanguage
        ' Each parenthesis pair after the type, as in String()(), is marked as array; an unmatched
        ' left parenthesis ends the walk.
        t = Me.TypeToken.NextLogicalToken
        Do While Not t Is Nothing
            If t.IsLeftParenToken Then
                With CType(t, LeftParenToken)
                    .SetForArrayTrue()
                    Dim rp As RightParenToken = .MatchingRightParenToken
                    If rp Is Nothing Then Return s
                    rp.SetForArrayTrue
                    t = rp.NextLogicalToken
                End With
            Else
                Exit Do
            End If
        Loop
        Return s
    End Function
End Class
