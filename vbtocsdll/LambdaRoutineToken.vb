''' <summary>
''' Base for the Function and Sub keywords that start a lambda. The keyword is the VB text the
''' subclass gives.
''' </summary>
Public MustInherit Class LambdaRoutineToken
    Inherits KeywordToken

    Public Overrides Function IsLambdaRoutineToken() As Boolean
        Return True
    End Function

    Public MustOverride Overrides ReadOnly Property ToVB As String

    Public Overrides ReadOnly Property Keyword As String
        Get
            Return ToVB
        End Get
    End Property

End Class
