''' <summary>
''' ElseIf branch of an If block, written as "else if (condition)" from the expression that Parse
''' cuts out of the line.
''' </summary>
Public NotInheritable Class ElseIfLine
    Inherits ElseLineAbstract


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsElseIfLine() As Boolean
        Return True
    End Function

    Private m_Expression As LogicalTokenCollection
    Public Property Expression() As LogicalTokenCollection
        Get
            Return m_Expression
        End Get
        Set(ByVal Value As LogicalTokenCollection)
            m_Expression = Value
        End Set
    End Property

    Protected Overrides Function Parse() As Boolean
        Expression = Nothing

        If LogicalTokenCount() < 2 Then
            Return False
        End If

        Dim l As Token = LastLogicalToken()
        If IsNothing(l) Then
            Return False
        End If
        ' The condition starts at the second token, or at the third when the line reads "Else If",
        ' and stops before a trailing Then. "ElseIf x > 1 Then" yields "x > 1" (tokens 1 to 3).
        Dim f As Token = SecondLogicalToken

        If f.IsIfToken Then
            f = ThirdLogicalToken()
        End If

        'begin with the second token as the if token may
        'be missing.
        If l.IsThenToken Then
            Expression = New LogicalTokenCollection(Tokens, f.LogicalLineIndex, l.LogicalLineIndex - 1)

        Else
            Expression = New LogicalTokenCollection(Tokens, f.LogicalLineIndex, l.LogicalLineIndex)

        End If

        Return True



    End Function

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        ' Relies on Parse having set Expression.
        Return "else if (" + Expression.ToTargetLanguage + ")"
    End Function

End Class
