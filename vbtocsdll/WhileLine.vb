''' <summary>
''' Represents While and Do While/Do Until loop headers. Match recognizes these lines and Parse
''' extracts the condition. ToTargetLanguage writes a C# while header, negating Until conditions.
''' WasOriginallyDoLine records the VB form, so CanBeExitedBy accepts Exit While only for While
''' loops and Exit Do only for Do loops.
''' </summary>
Public NotInheritable Class WhileLine
    Inherits AggregateLogicalLine

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides Function IsWhileLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' True when the line began with Do, as in Do While or Do Until, rather than a plain While.
    ''' </summary>
    Public Function WasOriginallyDoLine() As Boolean
        Return FirstLogicalToken.IsDoToken()
    End Function

    ''' <summary>
    ''' Empty lines are rejected. A line starting with While matches at once. Otherwise at least two
    ''' tokens are needed, Do followed by While or Until, so a bare Do does not match.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.LogicalTokenCount() < 1 Then
                Return False
            ElseIf u.FirstLogicalToken.IsWhileToken Then
                Return True
            ElseIf u.LogicalTokenCount() < 2 Then
                Return False
            ElseIf u.FirstLogicalToken.IsDoToken AndAlso _
            (u.SecondLogicalToken.IsWhileToken OrElse _
             u.SecondLogicalToken.IsUntilToken) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Private m_WhileCondition As LogicalTokenCollection
    Public Property WhileCondition As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_WhileCondition = value
        End Set
    End Property

    Private m_DoOppositeCondition As Boolean
    Protected Overrides Function Parse() As Boolean
        WhileCondition = Nothing
        m_DoOppositeCondition = False

        ' The condition runs from the token after While through the last logical token.
        Dim whilePos As Integer = IndexOfFirstTokenType(GetType(WhileToken), 0)
        If whilePos <> -1 Then
            Dim lastToken As Token = LastLogicalToken()
            ' A line with no last logical token fails to parse.
            If IsNothing(lastToken) Then
                Return False
            End If

            WhileCondition = New LogicalTokenCollection(Tokens, whilePos + 1, lastToken.LogicalLineIndex)
        Else
            ' An Until condition is stored the same way but flagged for negation. If neither
            ' keyword is found, WhileCondition stays Nothing and Parse still returns True.
            Dim untilPos As Integer = IndexOfFirstTokenType(GetType(UntilToken), 0)
            If untilPos <> -1 Then
                Dim lastToken As Token = LastLogicalToken()
                If IsNothing(lastToken) Then
                    Return False
                End If

                WhileCondition = New LogicalTokenCollection(Tokens, untilPos + 1, lastToken.LogicalLineIndex)
                m_DoOppositeCondition = True
            End If
        End If

        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If m_DoOppositeCondition Then
            ' A single-item condition is negated directly, as in "Do Until done" giving while
            ' (!done). Anything longer is wrapped, as in "Do Until a > b" giving while (!(a > b)).
            If WhileCondition.ContentsCount = 1 Then
                Return "while (!" & WhileCondition.ToTargetLanguage & ")"
            Else
                Return "while (!(" & WhileCondition.ToTargetLanguage & "))"
            End If
        Else
            Return "while (" & WhileCondition.ToTargetLanguage & ")"
        End If
    End Function

    Public Overrides Function IsExitableLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A Nothing exit line never matches.
    ''' </summary>
    Public Overrides Function CanBeExitedBy(ByVal l As ExitAggregrateLine) As Boolean
        If l Is Nothing Then Return False
        If l.IsExitWhileLine AndAlso Not WasOriginallyDoLine() Then
            Return True
        End If
        If l.IsExitDoLine AndAlso WasOriginallyDoLine() Then
            Return True
        End If
        Return False
    End Function

End Class
