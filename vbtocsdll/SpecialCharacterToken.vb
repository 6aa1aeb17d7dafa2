''' <summary>
''' Abstract base for keyword tokens that are special characters. It answers True to
''' IsSpecialCharacterToken and passes its construction arguments unchanged to KeywordToken.
''' </summary>
Public MustInherit Class SpecialCharacterToken : Inherits KeywordToken
    Protected Sub New()
    End Sub

    Public Overrides Function IsSpecialCharacterToken() As Boolean
        Return True
    End Function

    Protected Sub New(logicalLineTokenCollection As LogicalLineTokenCollection, logicalLineIndex As Integer, isInAttribute As Boolean, pos As Integer)
        MyBase.New(logicalLineTokenCollection, logicalLineIndex, isInAttribute, pos)
    End Sub

End Class
