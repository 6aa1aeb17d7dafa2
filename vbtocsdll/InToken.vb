''' <summary>
''' Keyword token for VB's In, written in lowercase as in for C#. It allows implicit line
''' continuation both before and after the keyword.
''' </summary>
Public NotInheritable Class InToken
    Inherits KeywordToken

#Region "Convert to C#"

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Return True
    End Function

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function

    Public Overrides Function IsInToken() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "In"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional qualifier As String = "") As String

        Return "in"

    End Function

#End Region

End Class
