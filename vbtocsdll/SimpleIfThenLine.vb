''' <summary>
''' Converts a single-line If ... Then statement whose body comes from the logical lines that follow
''' it. Parse stores the condition and whether an Else token occurs. ToTargetLanguage writes if
''' (condition) followed by the next line's text, plus the two lines after that when Else is
''' present.
''' </summary>
Public NotInheritable Class SimpleIfThenLine
    Inherits NonAggregateLogicalLine

    Private m_IfExpression As LogicalTokenCollection
    Private m_ContainsElse As Boolean

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsSimpleIfThenLine() As Boolean
        Return True
    End Function

    Public Property ContainsElse() As Boolean
        Get
            Return m_ContainsElse
        End Get
        Set(ByVal Value As Boolean)
            m_ContainsElse = Value
        End Set
    End Property

    Public Property IfExpression() As LogicalTokenCollection
        Get
            Return m_IfExpression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_IfExpression = Value
        End Set
    End Property

    Protected Overloads Overrides Function Parse() As Boolean

        IfExpression = Nothing

        ' The condition is the tokens strictly between the first If and the first Then, so If a
        ' Then b, with If at index 0 and Then at index 2, gives the range 1 to 1.
        Dim iIf As Integer = IndexOfFirstTokenType(GetType(IfToken), 0)
        If iIf = -1 Then Return False
        Dim iThen As Integer = IndexOfFirstTokenType(GetType(ThenToken), 0)
        If iThen = -1 Then Return False
        IfExpression = New LogicalTokenCollection(Tokens, iIf + 1, iThen - 1)

        ' See if there is an else statement.
        Dim tempElseIndex As Integer = IndexOfFirstTokenType(GetType(ElseToken), 0)
        Dim t As Token = LastLogicalToken()
        If IsNothing(t) Then Return False
        If tempElseIndex = -1 Then      ' "If a <then> b"
            ContainsElse = False
            Dim i As Integer = t.LogicalLineIndex
        Else
            ContainsElse = True
        End If        
        Return True

    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        Dim s As String = "if (" & IfExpression.ToTargetLanguage() & ") " & ControlChars.CrLf
        s &= NextLogicalLine.ToTargetLanguage()
        If ContainsElse Then
            ' With Else, the second and third following lines are appended as well, each on its
            ' own line.
            s &= ControlChars.CrLf & NextLogicalLine.NextLogicalLine.ToTargetLanguage
            s &= ControlChars.CrLf & NextLogicalLine.NextLogicalLine.NextLogicalLine.ToTargetLanguage
        End If
        Return s

     End Function

End Class
