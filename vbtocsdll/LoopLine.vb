Option Explicit On 
Option Strict On
''' <summary>
''' Line that ends a Do block, or a While block through AlternateClosesLine. It emits the C# closing
''' brace and any trailing condition.
''' </summary>
Public NotInheritable Class LoopLine
    Inherits AggregateClosureLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.new(ul)
    End Sub


    '* Returns the type of line that I can close 
    Public Overrides ReadOnly Property ClosesLine() As Type
        Get
            Return GetType(DoLine)
        End Get
    End Property

    Public Overrides ReadOnly Property AlternateClosesLine() As Type
        Get
            ' When the opening line is a While line, ToTargetLanguage returns only "}".
            Return GetType(WhileLine)
        End Get
    End Property

    '* The while condition, if it is there 
    Private m_WhileCondition As LogicalTokenCollection
    Public Property WhileCondition() As LogicalTokenCollection
        Get
            Return m_WhileCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_WhileCondition = value
        End Set
    End Property

    '* The until condition, if it is there 
    Private m_UntilCondition As LogicalTokenCollection
    Public Property UntilCondition() As LogicalTokenCollection
        Get
            Return m_UntilCondition
        End Get
        Set(ByVal value As LogicalTokenCollection)
            m_UntilCondition = value
        End Set
    End Property


    '* Returns true if this is a LoopLine 
    Public Overrides Function IsLoopLine() As Boolean
        Return True
    End Function


    '* Once it is determined what lines which exist between multiple lines, we can do the actual parsing 
    '* We want to be able to parse a line and tell if it is of the right form 
    Protected Overrides Function Parse() As Boolean

        ' Reset so that a reparse does not keep an until condition from an earlier parse.
        UntilCondition = Nothing

        ' While is searched for first. When it is found, Until is never examined.
        Dim index As Integer = Me.IndexOfFirstTokenType(GetType(WhileToken), 0)

        Dim t As Token = LastLogicalToken()

        ' A line without logical tokens is rejected.
        If IsNothing(t) Then
            Return False
        End If


        If index <> -1 Then
            ' The condition runs from the token after While through the last logical token, so
            ' "Loop While x > 0" takes "x > 0".
            WhileCondition = New LogicalTokenCollection(Tokens, index + 1, t.LogicalLineIndex)
            Return True
        End If

        index = IndexOfFirstTokenType(GetType(UntilToken), 0)
        If (index <> -1) Then
            UntilCondition = New LogicalTokenCollection(Tokens, index + 1, t.LogicalLineIndex)
        End If

        Return True

    End Function


  
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim ent As String = ""
        If Not IsNothing(WhileCondition) Then
            ent = WhileCondition.ToTargetLanguage()
        ElseIf Not IsNothing(UntilCondition) Then
            ' A single-token condition is negated directly, so "Loop Until done" gives "} while
            ' (!done);". Longer conditions are parenthesised so that ! covers the whole
            ' expression.
            If UntilCondition.ContentsCount() = 1 Then
                ent = "!" & UntilCondition.ToTargetLanguage()
            Else
                ent = "!(" & UntilCondition.ToTargetLanguage() & ")"
            End If
        Else
            ' With no condition on the Loop line, the opening line decides: no opening line loops
            ' forever with "true", a Do Until line supplies its negated condition as the trailing
            ' test, and a While line needs only the brace.
            If IsNothing(Me.StartingLine) Then
                ent = "true"
            ElseIf Me.StartingLine.IsDoLine Then
                Dim dl As DoLine = CType(Me.StartingLine, DoLine)
                If Not IsNothing(dl.UntilCondition) Then
                    If dl.UntilCondition.ContentsCount() = 1 Then
                        ent = "!" & dl.UntilCondition.ToTargetLanguage()
                    Else
                        ent = "!(" & dl.UntilCondition.ToTargetLanguage() & ")"
                    End If
                Else
                    ent = "true"
                End If
            ElseIf Me.StartingLine.IsWhileLine Then
                Return "}"
            End If
        End If

        Return "} while (" & ent & ");"

    End Function

End Class
