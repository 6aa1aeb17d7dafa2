''' <summary>
''' Shared rendering for the &lt;%= and %&gt; markers: each emits + to join neighbouring pieces,
''' judged by the previous token, or the previous logical line's last token when none precedes; a
''' marker after another marker emits nothing, so %&gt; followed by &lt;%= yields one +.
''' </summary>
Public MustInherit Class XMLHoleToken
    Inherits Token

    Public Sub New()
    End Sub

    Protected Sub New(ByVal logicalLineTokenCollection As LogicalLineTokenCollection, ByVal logicalLineIndex As Integer, ByVal isInAttribute As Boolean, ByVal pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

    Public Overrides Function IsXMLHoleToken() As Boolean
        Return True
    End Function

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        Dim prev As Token = PrevLogicalToken()
        If prev Is Nothing And Me.LogicalLine.PreviousLogicalLine IsNot Nothing Then
            prev = Me.LogicalLine.PreviousLogicalLine.LastLogicalToken
        End If
        If prev IsNot Nothing AndAlso prev.IsXMLHoleToken Then
            Return ""
        End If
        Return "+"
    End Function

End Class
