''' <summary>
''' Logical line holding only a comment, which Match recognizes and ToTargetLanguage turns into a C#
''' // or /// comment.
''' </summary>
Public NotInheritable Class CommentLine
Inherits NonAggregateLogicalLine

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ul As UndefinedLine)
        MyBase.New(ul)
    End Sub

    Public Overrides Function IsCommentLine() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A line matches when its first token is a comment, or when it has exactly two tokens and a
    ''' comment follows a line continuation or an attribute token; a line with no tokens never
    ''' matches.
    ''' </summary>
    Public Shared ReadOnly Property Match(ByVal u As UndefinedLine) As Boolean
        Get
            If u.TokenCount = 0 Then
                Return False
            End If
            If u.FirstToken.IsCommentToken Then
                Return True
            End If
            If u.TokenCount() = 2 Then
                If u.FirstToken.IsLineContinuationToken AndAlso u.SecondToken.IsCommentToken Then
                    Return True
                End If
                If u.FirstToken.IsAttributeToken AndAlso u.SecondToken.IsCommentToken Then
                    Return True
                End If
            End If
            Return False

        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String

        ' Comment text that begins with two more apostrophes becomes an XML doc comment, e.g. a
        ' Comment of "'' <summary>" gives "/// <summary>", and a Comment of exactly "''" gives
        ' "///".
        If Me.Comment Like "''*" Then
            If Me.Comment.Length = 2 Then
                Return "///"
            Else
                Return "///" & Mid(Me.Comment, 3)
            End If
        End If
        Return "//" & Me.Comment

    End Function

    ''' <summary>
    ''' Comment lines are never counted as significant code.
    ''' </summary>
    Public Overrides ReadOnly Property IsSignificant() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function TargetLineType() As vbtocs.TargetLineType
        Return vbtocs.TargetLineType.COMMENT
    End Function

End Class
