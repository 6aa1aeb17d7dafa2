Public NotInheritable Class ConditionalEnableLine 'Format is "#Enable Warning code1, code2, ..."
    Inherits NonAggregateLogicalLine
    ''' <summary>
    ''' Holds the warning codes. It is Nothing until Parse succeeds, and ToTargetLanguage reads it
    ''' without a Nothing check, so Parse must succeed first.
    ''' </summary>
    Private m_Expression As ConstantLogicalTokenCollection
    Public Sub New()
    End Sub
    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub
    Public Overrides Function IsConditionalLine() As Boolean
        Return True
    End Function
    Public Overrides Function IsConditionalEnableLine() As Boolean
        Return True
    End Function
    Public Property Expression() As ConstantLogicalTokenCollection
        Get
            Return m_Expression
        End Get
        Set(value As ConstantLogicalTokenCollection)
            m_Expression = value
        End Set
    End Property
    Protected Overrides Function Parse() As Boolean
        ' Cleared first, so a failed parse leaves no codes from an earlier run.
        Expression = Nothing
        If LogicalTokenCount() < 2 Then
            Return False
        End If
        Dim tlast As Token = LastLogicalToken()
        If IsNothing(tlast) Then
            Return False
        End If
        ' For "#Enable Warning code1, code2", the range starts at the third token, code1, and ends
        ' at the last, code2.
        Expression = New ConstantLogicalTokenCollection(Tokens, ThirdLogicalToken.LogicalLineIndex, tlast.LogicalLineIndex)
        Return True
    End Function
    Public Shared ReadOnly Property Match(u As UndefinedLine) As Boolean
        Get
            ' The count and last-token checks run before the first token is read, so short or
            ' empty lines are rejected early.
            If u.LogicalTokenCount() < 3 Then
                Return False
            End If
            If IsNothing(u.LastLogicalToken) Then
                Return False
            End If
            If u.FirstLogicalToken().IsPoundEnableToken Then
                Return True
            End If
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String
        Dim temp As String
        ' VB's Enable maps to C#'s restore, with the codes following as the collection renders
        ' them.
        temp = "#pragma warning restore " & Expression.ToTargetLanguage()
        Return temp
    End Function
    Public Overrides Sub InsertVBCodeProblems()

    End Sub
    Public Overrides Function TargetLineType() As TargetLineType
        Return vbtocs.TargetLineType.CONDITIONAL_COMPILATION
    End Function
End Class
