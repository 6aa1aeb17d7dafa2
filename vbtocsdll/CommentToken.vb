''' <summary>
''' Comment token whose Value is the text after the apostrophe, e.g. Value " note" is written as '
''' note in VB and as // note in C#.
''' </summary>
Public NotInheritable Class CommentToken
Inherits ValueToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal t As Token)
        MyBase.New(t)
    End Sub

    Public Overrides Function IsCommentToken() As Boolean
        Return True
    End Function

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal value As String, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, value, isInAttribute, pos)
    End Sub

    Public Overrides ReadOnly Property ToVB() As String
        Get
            Return "'" & Me.Value
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Return "//" & Me.Value
    End Function

End Class
