''' <summary>
''' Converts a VB SyncLock block opener into a C# lock statement. Parse flags the file as needing
''' threading support and captures every token after the first as the locked expression.
''' ToTargetLanguage wraps that expression in lock(...) and writes the opening brace itself, and
''' ShouldHaveBraceAfterLine reports False to match.
''' </summary>
Public NotInheritable Class SyncLockLine
    Inherits AggregateLogicalLine
    Private m_Expression As SyncLockTokenCollection

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Property Expression() As SyncLockTokenCollection
        Get
            Return m_Expression
        End Get
        Set(value As SyncLockTokenCollection)
            m_Expression = value
        End Set
    End Property

    Public Overrides Function SupportsNonIndentedBlocks() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property ShouldHaveBraceAfterLine() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function Parse() As Boolean
        ' The threading flag is set before any check, so it stays set even when parsing fails.
        File.NeedsThreading = True

        Expression = Nothing
        ' With fewer than two logical tokens there is no expression, and Expression stays Nothing.
        If LogicalTokenCount < 2 Then Return False
        Dim x As Token = LastLogicalToken
        If IsNothing(x) Then Return False
        ' The range runs from the second logical token through the last one, inclusive.
        Expression = New SyncLockTokenCollection(Tokens,SecondLogicalToken.LogicalLineIndex, x.LogicalLineIndex)
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        ' Expects a successful Parse, since Expression is dereferenced without a check.
        Return "lock(" & Expression.ToTargetLanguage & ")" & vbCrLf & "{"
    End Function
End Class

''' <summary>
''' Keyword token for SyncLock, recognised through IsSyncLockToken.
''' </summary>
Public NotInheritable Class SyncLockToken
    Inherits KeywordToken
    Public Overrides Function IsSyncLockToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "SyncLock"
        End Get
    End Property
End Class

''' <summary>
''' Distinct collection type for the locked expression's token range.
''' </summary>
Public NotInheritable Class SyncLockTokenCollection
    Inherits TokenCollection
    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(tokenCollection As TokenCollection, startIndex As Integer, endIndex As Integer)
        MyBase.New(tokenCollection,startIndex,endIndex)
    End Sub
End Class
