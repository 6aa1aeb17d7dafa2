''' <summary>
''' Token for the named-argument operator :=, written as = inside an attribute and as nothing
''' elsewhere.
''' </summary>
Public NotInheritable Class ColonEqualsToken
Inherits AssignmentToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    Public Overrides Function IsColonEqualsToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return ":="
        End Get
    End Property

    ''' <summary>
    ''' C# attribute syntax names an argument with =, so that is the only place this token yields
    ''' text.
    ''' </summary>
    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If Me.IsInAttribute Then
            Return "="
        End If
        Return ""
    End Function

End Class
