''' <summary>
''' Select keyword token, also flagged as a LINQ clause keyword. Line continuation is always
''' implicit before it. After it, continuation is implicit unless it follows End or Exit, as in End
''' Select or Exit Select, which close the statement. In VS2008-or-later projects it converts to the
''' lowercase LINQ select keyword; otherwise it uses the base keyword conversion.
''' </summary>
Public NotInheritable Class SelectToken
    Inherits KeywordToken

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function HasImplicitLineContinuationAfter() As Boolean
        Dim pt As Token = PrevLogicalToken()
        If pt IsNot Nothing AndAlso (pt.IsEndToken OrElse pt.IsExitToken) Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overrides Function HasImplicitLineContinuationBefore() As Boolean
        Return True
    End Function
    
    Public Overrides Function IsSelectToken() As Boolean
        Return True
    End Function

    Public Overrides Function IsLinqClauseToken() As Boolean
        Return True
    End Function
    Public Overrides ReadOnly Property Keyword() As String
        Get
            Return "Select"
        End Get
    End Property

    Public Overrides Function ToTargetLanguage(Optional ByVal qualifier As String = "") As String
        If CurrentProject IsNot Nothing AndAlso CurrentProject.IsVS2008OrGreater Then
            Return "select"
        Else
            Return MyBase.ToTargetLanguage(qualifier)
        End If
    End Function
    
End Class
